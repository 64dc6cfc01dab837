' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Globalization
Imports System.Xml.Linq

Namespace GH_IO.Serialization

  Public Interface GH_IWriter
    Sub SetGuid(name As String, value As Guid)
    Sub SetGuid(name As String, index As Integer, value As Guid)
    Sub SetInt32(name As String, value As Integer)
    Sub SetDouble(name As String, value As Double)
    Sub SetDecimal(name As String, value As Decimal)
    Sub SetDecimal(name As String, index As Integer, value As Decimal)
    Sub SetBoolean(name As String, value As Boolean)
    Sub SetString(name As String, value As String)
    Sub SetByteArray(name As String, value As Byte())
    Function CreateChunk(name As String) As GH_IWriter
    Function CreateChunk(name As String, index As Integer) As GH_IWriter
  End Interface

  Public Interface GH_IReader
    Function GetGuid(name As String) As Guid
    Function GetGuid(name As String, index As Integer) As Guid
    Function GetInt32(name As String) As Integer
    Function GetDouble(name As String) As Double
    Function GetDecimal(name As String) As Decimal
    Function GetDecimal(name As String, index As Integer) As Decimal
    Function GetBoolean(name As String) As Boolean
    Function GetString(name As String) As String
    Function GetByteArray(name As String) As Byte()
    Function TryGetGuid(name As String, ByRef value As Guid) As Boolean
    Function TryGetDouble(name As String, ByRef value As Double) As Boolean
    Function TryGetDecimal(name As String, index As Integer, ByRef value As Decimal) As Boolean
    Function TryGetBoolean(name As String, ByRef value As Boolean) As Boolean
    Function TryGetString(name As String, ByRef value As String) As Boolean
    Function ItemExists(name As String) As Boolean
    Function ItemExists(name As String, index As Integer) As Boolean
    Function FindChunk(name As String) As GH_IReader
    Function FindChunk(name As String, index As Integer) As GH_IReader
  End Interface

  ''' <summary>
  ''' A named tree of typed items and child chunks, keyed by name and index (-1 for no index).
  ''' </summary>
  Public Class GH_LooseChunk
    Implements GH_IWriter, GH_IReader

    Private ReadOnly m_items As New Dictionary(Of Tuple(Of String, Integer), Object)
    Private ReadOnly m_chunks As New Dictionary(Of Tuple(Of String, Integer), GH_LooseChunk)
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub New(name As String)
      Me.Name = name
    End Sub
    Public Property Name As String

    Private Sub Put(name As String, index As Integer, value As Object)
      m_items(Tuple.Create(name, index)) = value
    End Sub
    Private Function Take(Of T)(name As String, index As Integer) As T
      Dim v As Object = Nothing
      If Not m_items.TryGetValue(Tuple.Create(name, index), v) Then Throw New KeyNotFoundException(String.Format("Item '{0}' ({1}) not found in chunk '{2}'", name, index, Me.Name))
      Return DirectCast(v, T)
    End Function
    Private Function TryTake(Of T)(name As String, index As Integer, ByRef value As T) As Boolean
      Dim v As Object = Nothing
      If Not m_items.TryGetValue(Tuple.Create(name, index), v) OrElse Not TypeOf v Is T Then Return False
      value = DirectCast(v, T)
      Return True
    End Function

    Public Sub SetGuid(name As String, value As Guid) Implements GH_IWriter.SetGuid
      Put(name, -1, value)
    End Sub
    Public Sub SetGuid(name As String, index As Integer, value As Guid) Implements GH_IWriter.SetGuid
      Put(name, index, value)
    End Sub
    Public Sub SetInt32(name As String, value As Integer) Implements GH_IWriter.SetInt32
      Put(name, -1, value)
    End Sub
    Public Sub SetDouble(name As String, value As Double) Implements GH_IWriter.SetDouble
      Put(name, -1, value)
    End Sub
    Public Sub SetDecimal(name As String, value As Decimal) Implements GH_IWriter.SetDecimal
      Put(name, -1, value)
    End Sub
    Public Sub SetDecimal(name As String, index As Integer, value As Decimal) Implements GH_IWriter.SetDecimal
      Put(name, index, value)
    End Sub
    Public Sub SetBoolean(name As String, value As Boolean) Implements GH_IWriter.SetBoolean
      Put(name, -1, value)
    End Sub
    Public Sub SetString(name As String, value As String) Implements GH_IWriter.SetString
      Put(name, -1, If(value, String.Empty))
    End Sub
    Public Sub SetByteArray(name As String, value As Byte()) Implements GH_IWriter.SetByteArray
      Put(name, -1, value)
    End Sub

    Public Function GetGuid(name As String) As Guid Implements GH_IReader.GetGuid
      Return Take(Of Guid)(name, -1)
    End Function
    Public Function GetGuid(name As String, index As Integer) As Guid Implements GH_IReader.GetGuid
      Return Take(Of Guid)(name, index)
    End Function
    Public Function GetInt32(name As String) As Integer Implements GH_IReader.GetInt32
      Return Take(Of Integer)(name, -1)
    End Function
    Public Function GetDouble(name As String) As Double Implements GH_IReader.GetDouble
      Return Take(Of Double)(name, -1)
    End Function
    Public Function GetDecimal(name As String) As Decimal Implements GH_IReader.GetDecimal
      Return Take(Of Decimal)(name, -1)
    End Function
    Public Function GetDecimal(name As String, index As Integer) As Decimal Implements GH_IReader.GetDecimal
      Return Take(Of Decimal)(name, index)
    End Function
    Public Function GetBoolean(name As String) As Boolean Implements GH_IReader.GetBoolean
      Return Take(Of Boolean)(name, -1)
    End Function
    Public Function GetString(name As String) As String Implements GH_IReader.GetString
      Return Take(Of String)(name, -1)
    End Function
    Public Function GetByteArray(name As String) As Byte() Implements GH_IReader.GetByteArray
      Return Take(Of Byte())(name, -1)
    End Function

    Public Function TryGetGuid(name As String, ByRef value As Guid) As Boolean Implements GH_IReader.TryGetGuid
      Return TryTake(name, -1, value)
    End Function
    Public Function TryGetDouble(name As String, ByRef value As Double) As Boolean Implements GH_IReader.TryGetDouble
      Return TryTake(name, -1, value)
    End Function
    Public Function TryGetDecimal(name As String, index As Integer, ByRef value As Decimal) As Boolean Implements GH_IReader.TryGetDecimal
      Return TryTake(name, index, value)
    End Function
    Public Function TryGetBoolean(name As String, ByRef value As Boolean) As Boolean Implements GH_IReader.TryGetBoolean
      Return TryTake(name, -1, value)
    End Function
    Public Function TryGetString(name As String, ByRef value As String) As Boolean Implements GH_IReader.TryGetString
      Return TryTake(name, -1, value)
    End Function

    Public Function ItemExists(name As String) As Boolean Implements GH_IReader.ItemExists
      Return m_items.ContainsKey(Tuple.Create(name, -1))
    End Function
    Public Function ItemExists(name As String, index As Integer) As Boolean Implements GH_IReader.ItemExists
      Return m_items.ContainsKey(Tuple.Create(name, index))
    End Function

    Public Function CreateChunk(name As String) As GH_IWriter Implements GH_IWriter.CreateChunk
      Return CreateChunk(name, -1)
    End Function
    Public Function CreateChunk(name As String, index As Integer) As GH_IWriter Implements GH_IWriter.CreateChunk
      Dim chunk As New GH_LooseChunk(name)
      m_chunks(Tuple.Create(name, index)) = chunk
      Return chunk
    End Function
    Public Function FindChunk(name As String) As GH_IReader Implements GH_IReader.FindChunk
      Return FindChunk(name, -1)
    End Function
    Public Function FindChunk(name As String, index As Integer) As GH_IReader Implements GH_IReader.FindChunk
      Dim chunk As GH_LooseChunk = Nothing
      m_chunks.TryGetValue(Tuple.Create(name, index), chunk)
      Return chunk
    End Function

    ''' <summary>
    ''' The XML written and read here is this stub's own layout: a chunk element holding one element
    ''' per item, named after the item's .NET type. Grasshopper's GH_IO archives instead write item
    ''' elements carrying type_name and type_code attributes, so XML from either one cannot be read
    ''' by the other.
    ''' </summary>
    Public Function Serialize_Xml() As String
      Return ToXml(Tuple.Create(Name, -1)).ToString(SaveOptions.DisableFormatting)
    End Function
    Public Sub Deserialize_Xml(xml As String)
      FromXml(XElement.Parse(xml, LoadOptions.PreserveWhitespace))
    End Sub

    ''' <summary>
    ''' Items become elements named after their type; text with control characters goes as base64.
    ''' </summary>
    Private Function ToXml(key As Tuple(Of String, Integer)) As XElement
      Dim e As New XElement("chunk", New XAttribute("name", key.Item1), New XAttribute("index", key.Item2))
      For Each kv In m_items
        Dim v As Object = kv.Value, s As String
        Select Case True
          Case TypeOf v Is Double : s = DirectCast(v, Double).ToString("G17", Inv)
          Case TypeOf v Is Decimal : s = DirectCast(v, Decimal).ToString(Inv)
          Case TypeOf v Is Boolean : s = If(DirectCast(v, Boolean), "true", "false")
          Case TypeOf v Is String AndAlso DirectCast(v, String).All(Function(c) c >= " "c AndAlso Not Char.IsSurrogate(c)) : s = DirectCast(v, String)
          Case TypeOf v Is String : s = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(DirectCast(v, String)))
          Case TypeOf v Is Byte() : s = Convert.ToBase64String(DirectCast(v, Byte()))
          Case Else : s = Convert.ToString(v, Inv)
        End Select
        Dim type As String = If(TypeOf v Is Byte(), "ByteArray", If(TypeOf v Is String AndAlso s IsNot v, "String64", v.GetType().Name))
        e.Add(New XElement(type, New XAttribute("name", kv.Key.Item1), New XAttribute("index", kv.Key.Item2), s))
      Next
      For Each kv In m_chunks
        e.Add(kv.Value.ToXml(kv.Key))
      Next
      Return e
    End Function
    Private Sub FromXml(e As XElement)
      m_items.Clear()
      m_chunks.Clear()
      Name = e.@name
      For Each c As XElement In e.Elements()
        Dim key = Tuple.Create(c.@name, Integer.Parse(c.@index, Inv))
        Dim t As String = c.Value
        Select Case c.Name.LocalName
          Case "chunk"
            Dim child As New GH_LooseChunk(key.Item1)
            child.FromXml(c)
            m_chunks(key) = child
          Case "Guid" : m_items(key) = New Guid(t)
          Case "Int32" : m_items(key) = Integer.Parse(t, Inv)
          Case "Double" : m_items(key) = Double.Parse(t, NumberStyles.Float, Inv)
          Case "Decimal" : m_items(key) = Decimal.Parse(t, NumberStyles.Float, Inv)
          Case "Boolean" : m_items(key) = (t = "true")
          Case "String" : m_items(key) = t
          Case "String64" : m_items(key) = Text.Encoding.UTF8.GetString(Convert.FromBase64String(t))
          Case "ByteArray" : m_items(key) = Convert.FromBase64String(t)
        End Select
      Next
    End Sub
  End Class

End Namespace
