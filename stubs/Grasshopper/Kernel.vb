' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Globalization
Imports GH_IO.Serialization
Imports Grasshopper.Kernel.Data
Imports Grasshopper.Kernel.Types

Namespace Grasshopper

  Public NotInheritable Class Instances
    Public Shared Property DocumentEditor As GUI.GH_DocumentEditor
    Public Shared Property ActiveCanvas As GUI.Canvas.GH_Canvas
    Public Shared Sub InvalidateCanvas()
      ActiveCanvas?.Invalidate()
    End Sub
    Public Shared ReadOnly Property ActiveRhinoDoc As Rhino.RhinoDoc
      Get
        Return Rhino.RhinoDoc.ActiveDoc
      End Get
    End Property
  End Class

  Public NotInheritable Class CentralSettings
    Private Shared m_prudery As GUI.GH_PruderyFilter = GUI.GH_PruderyFilter.Safe
    Public Shared Event PruderyLevelChanged()
    Public Shared Property PruderyLevel As GUI.GH_PruderyFilter
      Get
        Return m_prudery
      End Get
      Set(value As GUI.GH_PruderyFilter)
        If value = m_prudery Then Return
        m_prudery = value
        RaiseEvent PruderyLevelChanged()
      End Set
    End Property
  End Class

  Public NotInheritable Class Tracing
    Public Shared Sub Assert(id As Guid, message As String)
      Console.WriteLine("Assert {0}: {1}", id, message)
    End Sub
  End Class

  Public NotInheritable Class Global_Proc
    Public Shared Function UiAdjust(value As Integer) As Integer
      Return value
    End Function
  End Class

End Namespace

Namespace Grasshopper.Kernel

  Public Enum GH_Exposure
    primary
    secondary
    tertiary
    quarternary
    quinary
    senary
    hidden
  End Enum

  Public Enum GH_Conversion
    Primary
    Secondary
    Both
  End Enum

  Public Class GH_InstanceDescription
    Public Sub New(name As String, nickname As String, description As String, category As String, subcategory As String)
      Me.Name = name
      Me.NickName = nickname
      Me.Description = description
      Me.Category = category
      Me.SubCategory = subcategory
    End Sub
    Public Property Name As String
    Public Property NickName As String
    Public Property Description As String
    Public Property Category As String
    Public Property SubCategory As String
  End Class

  Public Interface IGH_StateAwareObject
    Function SaveState() As String
    Sub LoadState(state As String)
  End Interface

  Public Interface IGH_InitCodeAware
    Sub SetInitCode(code As String)
  End Interface

  ''' <summary>
  ''' Holds the objects and computes the data of the expired ones, sources first.
  ''' </summary>
  Public Class GH_Document
    Private m_abort As Boolean
    Private ReadOnly m_undo As New Stack(Of Tuple(Of String, Guid, GH_LooseChunk))

    Public ReadOnly Property Objects As New List(Of IGH_DocumentObject)

    Public Sub AddObject(obj As IGH_DocumentObject, update As Boolean)
      DirectCast(obj, GH_DocumentObject).m_document = Me
      If obj.Attributes Is Nothing Then obj.CreateAttributes()
      Objects.Add(obj)
      If update Then obj.ExpireSolution(True)
    End Sub
    Public Sub RemoveObject(obj As IGH_DocumentObject)
      obj.ExpireSolution(False)
      Objects.Remove(obj)
      For Each p As IGH_Param In Objects.OfType(Of IGH_Param)()
        p.Sources.Remove(TryCast(obj, IGH_Param))
      Next
      DirectCast(obj, GH_DocumentObject).m_document = Nothing
      NewSolution(False)
    End Sub
    ''' <summary>
    ''' The topLevelOnly argument is ignored in this stub and only top-level objects are searched,
    ''' whereas Grasshopper, when it is False, also finds parameters owned by components.
    ''' </summary>
    Public Function FindObject(id As Guid, topLevelOnly As Boolean) As IGH_DocumentObject
      Return Objects.FirstOrDefault(Function(o) o.InstanceGuid = id)
    End Function
    Public Function FindParameter(id As Guid) As IGH_Param
      Return TryCast(FindObject(id, False), IGH_Param)
    End Function

    ''' <summary>
    ''' Marks obj and everything that takes data from it as expired.
    ''' </summary>
    Friend Sub Expire(obj As IGH_DocumentObject, done As HashSet(Of IGH_DocumentObject))
      If Not done.Add(obj) Then Return
      DirectCast(obj, GH_DocumentObject).m_expired = True
      For Each p As IGH_Param In Objects.OfType(Of IGH_Param)()
        If p.Sources.Contains(TryCast(obj, IGH_Param)) Then Expire(p, done)
      Next
    End Sub
    Public Sub NewSolution(expireAllObjects As Boolean)
      m_abort = False
      Dim all As List(Of GH_DocumentObject) = Objects.Cast(Of GH_DocumentObject)().ToList()
      If expireAllObjects Then all.ForEach(Sub(o) o.m_expired = True)
      For Each o As GH_DocumentObject In all
        If m_abort Then Exit For
        Solve(o)
      Next
      Instances.InvalidateCanvas()
    End Sub
    Private Sub Solve(obj As GH_DocumentObject)
      If Not obj.m_expired Then Return
      obj.m_expired = False
      Dim p As IGH_Param = TryCast(obj, IGH_Param)
      If p IsNot Nothing Then p.Sources.ForEach(Sub(s) Solve(DirectCast(s, GH_DocumentObject)))
      obj.ComputeData()
    End Sub
    Public Sub RequestAbortSolution()
      m_abort = True
    End Sub

    Friend Sub RecordUndo(name As String, obj As IGH_DocumentObject)
      Dim chunk As New GH_LooseChunk("Undo")
      WriteObject(obj, chunk)
      m_undo.Push(Tuple.Create(name, obj.InstanceGuid, chunk))
    End Sub
    ''' <summary>
    ''' Name of the newest undo record, Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property UndoName As String
      Get
        Return If(m_undo.Count = 0, Nothing, m_undo.Peek().Item1)
      End Get
    End Property
    Public Sub Undo()
      If m_undo.Count = 0 Then Return
      Dim rec As Tuple(Of String, Guid, GH_LooseChunk) = m_undo.Pop()
      Dim obj As IGH_DocumentObject = FindObject(rec.Item2, False)
      If obj Is Nothing Then Return
      ReadObject(obj, rec.Item3)
      ResolveSources()
      obj.Attributes.ExpireLayout()
      obj.ExpireSolution(True)
    End Sub

    ''' <summary>
    ''' Writes every object: its type name, its attributes (chunk "Attributes") and its own fields.
    ''' </summary>
    Public Sub Write(writer As GH_IWriter)
      writer.SetInt32("ObjectCount", Objects.Count)
      For i As Integer = 0 To Objects.Count - 1
        Dim chunk As GH_IWriter = writer.CreateChunk("Object", i)
        chunk.SetString("TypeName", Objects(i).GetType().AssemblyQualifiedName)
        WriteObject(Objects(i), chunk)
      Next
    End Sub
    Public Sub Read(reader As GH_IReader)
      For i As Integer = 0 To reader.GetInt32("ObjectCount") - 1
        Dim chunk As GH_IReader = reader.FindChunk("Object", i)
        Dim obj As IGH_DocumentObject = DirectCast(Activator.CreateInstance(Type.GetType(chunk.GetString("TypeName"), True)), IGH_DocumentObject)
        AddObject(obj, False)
        ReadObject(obj, chunk)
      Next
      ResolveSources()
    End Sub
    Private Shared Sub WriteObject(obj As IGH_DocumentObject, writer As GH_IWriter)
      obj.Attributes?.Write(writer.CreateChunk("Attributes"))
      obj.Write(writer)
    End Sub
    Private Shared Sub ReadObject(obj As IGH_DocumentObject, reader As GH_IReader)
      Dim attributes As GH_IReader = reader.FindChunk("Attributes")
      If attributes IsNot Nothing Then obj.Attributes.Read(attributes)
      obj.Read(reader)
    End Sub
    Private Sub ResolveSources()
      Objects.ForEach(Sub(o) DirectCast(o, GH_DocumentObject).ResolveSources(Me))
    End Sub
  End Class

  Public Interface IGH_DocumentObject
    ReadOnly Property InstanceGuid As Guid
    ReadOnly Property Name As String
    ReadOnly Property NickName As String
    ReadOnly Property Description As String
    Property Attributes As IGH_Attributes
    Sub CreateAttributes()
    ReadOnly Property ComponentGuid As Guid
    ReadOnly Property Icon_24x24 As Bitmap
    Function OnPingDocument() As GH_Document
    Sub ExpireSolution(recompute As Boolean)
    Sub RecordUndoEvent(name As String)
    Function Write(writer As GH_IWriter) As Boolean
    Function Read(reader As GH_IReader) As Boolean
    Sub AppendAdditionalMenuItems(menu As ToolStripDropDown)
  End Interface

  Public MustInherit Class GH_DocumentObject
    Implements IGH_DocumentObject

    Protected m_attributes As IGH_Attributes
    Friend m_document As GH_Document
    Friend m_expired As Boolean = True

    Public Sub New(name As String, nickname As String, description As String, category As String, subcategory As String)
      Me.Name = name
      Me.NickName = nickname
      Me.Description = description
      Me.Category = category
      Me.SubCategory = subcategory
    End Sub
    Public Sub New(tag As GH_InstanceDescription)
      Me.New(tag.Name, tag.NickName, tag.Description, tag.Category, tag.SubCategory)
    End Sub

    Public Property InstanceGuid As Guid = Guid.NewGuid() Implements IGH_DocumentObject.InstanceGuid
    Public Property Name As String Implements IGH_DocumentObject.Name
    Public Property NickName As String Implements IGH_DocumentObject.NickName
    Public Property Description As String Implements IGH_DocumentObject.Description
    Public Property Category As String
    Public Property SubCategory As String
    Public Property Locked As Boolean

    Public Property Attributes As IGH_Attributes Implements IGH_DocumentObject.Attributes
      Get
        Return m_attributes
      End Get
      Set(value As IGH_Attributes)
        m_attributes = value
      End Set
    End Property
    Public Overridable Sub CreateAttributes() Implements IGH_DocumentObject.CreateAttributes
      m_attributes = New Attributes.GH_BoxAttributes(Me)
    End Sub

    Public Overridable ReadOnly Property Exposure As GH_Exposure
      Get
        Return GH_Exposure.primary
      End Get
    End Property
    Public MustOverride ReadOnly Property ComponentGuid As Guid Implements IGH_DocumentObject.ComponentGuid
    Protected Overridable ReadOnly Property Icon As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property Icon_24x24 As Bitmap Implements IGH_DocumentObject.Icon_24x24
      Get
        Return Icon
      End Get
    End Property

    Public Function OnPingDocument() As GH_Document Implements IGH_DocumentObject.OnPingDocument
      Return m_document
    End Function
    ''' <summary>
    ''' Expires this object and everything downstream; with recompute the document solves next.
    ''' </summary>
    Public Overridable Sub ExpireSolution(recompute As Boolean) Implements IGH_DocumentObject.ExpireSolution
      If m_document Is Nothing Then
        m_expired = True
        Return
      End If
      m_document.Expire(Me, New HashSet(Of IGH_DocumentObject))
      If recompute Then m_document.NewSolution(False)
    End Sub
    Public Sub RecordUndoEvent(name As String) Implements IGH_DocumentObject.RecordUndoEvent
      m_document?.RecordUndo(name, Me)
    End Sub
    Friend Overridable Sub ComputeData()
    End Sub
    Friend Overridable Sub ResolveSources(doc As GH_Document)
    End Sub

    Public Overridable Function Write(writer As GH_IWriter) As Boolean Implements IGH_DocumentObject.Write
      writer.SetGuid("InstanceGuid", InstanceGuid)
      writer.SetString("Name", Name)
      writer.SetString("NickName", NickName)
      Return True
    End Function
    Public Overridable Function Read(reader As GH_IReader) As Boolean Implements IGH_DocumentObject.Read
      reader.TryGetGuid("InstanceGuid", InstanceGuid)
      reader.TryGetString("Name", Name)
      reader.TryGetString("NickName", NickName)
      Return True
    End Function

    Public Overridable Sub AppendAdditionalMenuItems(menu As ToolStripDropDown) Implements IGH_DocumentObject.AppendAdditionalMenuItems
    End Sub
    Public Shared Function Menu_AppendItem(menu As ToolStripDropDown, text As String, Optional click As EventHandler = Nothing, Optional enabled As Boolean = True) As ToolStripMenuItem
      Dim item As New ToolStripMenuItem(text) With {.Enabled = enabled}
      If click IsNot Nothing Then AddHandler item.Click, click
      menu.Items.Add(item)
      Return item
    End Function
    Public Shared Sub Menu_AppendSeparator(menu As ToolStripDropDown)
      menu.Items.Add(New ToolStripSeparator())
    End Sub
  End Class

  Public Interface IGH_Param
    Inherits IGH_DocumentObject
    ReadOnly Property VolatileData As IGH_Structure
    ReadOnly Property Sources As List(Of IGH_Param)
    Sub AddSource(source As IGH_Param)
  End Interface

  ''' <summary>
  ''' A parameter: takes its sources' data, or makes its own when it has no sources.
  ''' </summary>
  Public MustInherit Class GH_Param(Of T As IGH_Goo)
    Inherits GH_DocumentObject
    Implements IGH_Param

    Protected m_data As New GH_Structure(Of T)
    Private ReadOnly m_sources As New List(Of IGH_Param)
    Private m_sourceIds As List(Of Guid)

    Public Sub New(tag As GH_InstanceDescription)
      MyBase.New(tag)
    End Sub

    Public ReadOnly Property VolatileData As IGH_Structure Implements IGH_Param.VolatileData
      Get
        Return m_data
      End Get
    End Property
    Public ReadOnly Property Sources As List(Of IGH_Param) Implements IGH_Param.Sources
      Get
        Return m_sources
      End Get
    End Property
    Public Sub AddSource(source As IGH_Param) Implements IGH_Param.AddSource
      If m_sources.Contains(source) Then Return
      m_sources.Add(source)
      ExpireSolution(False)
    End Sub
    Public Property Reverse As Boolean
    ''' <summary>
    ''' Graft is stored, saved and toggled here but never applied to the data. In Grasshopper,
    ''' grafting is set through the parameter's DataMapping rather than a Boolean property, and it
    ''' puts each item on its own branch.
    ''' </summary>
    Public Property Graft As Boolean

    Friend Overrides Sub ComputeData()
      m_data.Clear()
      If m_sources.Count = 0 Then CollectVolatileData_Custom() Else CollectVolatileData_FromSources()
      If Reverse Then m_data.Reverse()
    End Sub
    Protected Overridable Sub CollectVolatileData_Custom()
    End Sub
    Protected Overridable Sub CollectVolatileData_FromSources()
      For Each s As IGH_Param In m_sources
        m_data.AppendRange(s.VolatileData.AllData(True).OfType(Of T)())
      Next
    End Sub

    Public Sub Menu_AppendReverseParameter(menu As ToolStripDropDown)
      Menu_AppendItem(menu, "Reverse", AddressOf Menu_ReverseClicked).Checked = Reverse
    End Sub
    Public Sub Menu_AppendGraftParameter(menu As ToolStripDropDown)
      Menu_AppendItem(menu, "Graft", AddressOf Menu_GraftClicked).Checked = Graft
    End Sub
    Private Sub Menu_ReverseClicked(sender As Object, e As EventArgs)
      RecordUndoEvent("Reverse")
      Reverse = Not Reverse
      ExpireSolution(True)
    End Sub
    Private Sub Menu_GraftClicked(sender As Object, e As EventArgs)
      RecordUndoEvent("Graft")
      Graft = Not Graft
      ExpireSolution(True)
    End Sub

    Public Overrides Function Write(writer As GH_IWriter) As Boolean
      For i As Integer = 0 To m_sources.Count - 1
        writer.SetGuid("Source", i, m_sources(i).InstanceGuid)
      Next
      writer.SetBoolean("Reverse", Reverse)
      writer.SetBoolean("Graft", Graft)
      Return MyBase.Write(writer)
    End Function
    ''' <summary>
    ''' Source ids are kept until the document resolves them.
    ''' </summary>
    Public Overrides Function Read(reader As GH_IReader) As Boolean
      m_sourceIds = New List(Of Guid)
      Do While reader.ItemExists("Source", m_sourceIds.Count)
        m_sourceIds.Add(reader.GetGuid("Source", m_sourceIds.Count))
      Loop
      reader.TryGetBoolean("Reverse", Reverse)
      reader.TryGetBoolean("Graft", Graft)
      Return MyBase.Read(reader)
    End Function
    Friend Overrides Sub ResolveSources(doc As GH_Document)
      If m_sourceIds Is Nothing Then Return
      m_sources.Clear()
      m_sources.AddRange(m_sourceIds.Select(Function(id) doc.FindParameter(id)).Where(Function(p) p IsNot Nothing))
      m_sourceIds = Nothing
      ExpireSolution(False)
    End Sub
  End Class

  Public NotInheritable Class GH_Convert
    Public Shared Function ToRectangle(rec As RectangleF) As Rectangle
      Return Rectangle.Round(rec)
    End Function
    ''' <summary>
    ''' Numbers, numeric values and text (invariant culture first, then the current one).
    ''' </summary>
    Public Shared Function ToDouble(data As Object, ByRef destination As Double, conversion As GH_Conversion) As Boolean
      ' The conversion argument is ignored in this stub, so text and other convertible values are
      ' always accepted, whereas Grasshopper uses it to decide which conversions are allowed.
      Dim v As Double
      If TypeOf data Is GH_Number Then
        destination = DirectCast(data, GH_Number).Value
        Return True
      ElseIf TypeOf data Is String Then
        Dim s As String = DirectCast(data, String).Trim()
        If Not (Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, v) OrElse Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, v)) Then Return False
      ElseIf TypeOf data Is IConvertible AndAlso Convert.GetTypeCode(data) >= TypeCode.SByte AndAlso Convert.GetTypeCode(data) <= TypeCode.Decimal Then
        v = Convert.ToDouble(data, CultureInfo.InvariantCulture)
      Else
        Return False
      End If
      destination = v
      Return True
    End Function
    Public Shared Function ToInt32(data As Object, ByRef destination As Integer, conversion As GH_Conversion) As Boolean
      Dim v As Double
      If Not ToDouble(data, v, conversion) OrElse Double.IsNaN(v) OrElse Math.Abs(v) > Integer.MaxValue Then Return False
      destination = CInt(Math.Round(v))
      Return True
    End Function
  End Class

  Public NotInheritable Class GH_FontServer
    Private Shared ReadOnly m_measure As Graphics = Graphics.FromImage(New Bitmap(1, 1))
    Public Shared ReadOnly Property ConsoleSmall As New Font("DejaVu Sans Mono", 7.0F)
    Public Shared ReadOnly Property Standard As New Font("DejaVu Sans", 7.5F)
    Public Shared ReadOnly Property Large As New Font("DejaVu Sans", 11.0F)
    Public Shared ReadOnly Property ConsoleSmallAdjusted As Font
      Get
        Return ConsoleSmall
      End Get
    End Property
    Public Shared ReadOnly Property StandardAdjusted As Font
      Get
        Return Standard
      End Get
    End Property
    Public Shared ReadOnly Property LargeAdjusted As Font
      Get
        Return Large
      End Get
    End Property
    Public Shared Function StringWidth(text As String, font As Font) As Integer
      Return CInt(Math.Ceiling(m_measure.MeasureString(text, font).Width))
    End Function
    Public Shared Function NewFont(font As Font, style As FontStyle) As Font
      Return New Font(font, style)
    End Function
    Public Shared Function NewFont(family As FontFamily, size As Single, style As FontStyle) As Font
      Return New Font(family, size, style)
    End Function
  End Class

End Namespace

Namespace Grasshopper.Kernel.Types

  Public Interface IGH_Goo
  End Interface

  Public Class GH_Number
    Implements IGH_Goo
    Public Sub New()
    End Sub
    Public Sub New(value As Double)
      Me.Value = value
    End Sub
    Public Property Value As Double
    Public Overrides Function ToString() As String
      Return Value.ToString()
    End Function
  End Class

End Namespace

Namespace Grasshopper.Kernel.Data

  Public Interface IGH_Structure
    ReadOnly Property DataCount As Integer
    Function AllData(skipNulls As Boolean) As IEnumerable(Of IGH_Goo)
  End Interface

  ''' <summary>
  ''' A flat list of data items.
  ''' </summary>
  Public Class GH_Structure(Of T As IGH_Goo)
    Inherits List(Of T)
    Implements IGH_Structure
    ''' <summary>
    ''' In this stub the structure is one flat list with no branch paths, unlike Grasshopper's
    ''' GH_Structure, which is a tree of lists keyed by GH_Path. Parameters fed from several sources
    ''' therefore merge all items into a single list.
    ''' </summary>
    Public Sub Append(item As T)
      Add(item)
    End Sub
    Public Sub AppendRange(items As IEnumerable(Of T))
      AddRange(items)
    End Sub
    Public ReadOnly Property DataCount As Integer Implements IGH_Structure.DataCount
      Get
        Return Count
      End Get
    End Property
    Public Function AllData(skipNulls As Boolean) As IEnumerable(Of IGH_Goo) Implements IGH_Structure.AllData
      Return Me.Cast(Of IGH_Goo)().Where(Function(g) Not skipNulls OrElse g IsNot Nothing).ToList()
    End Function
  End Class

End Namespace

Namespace Grasshopper.Kernel.Special

  ''' <summary>
  ''' A number between Minimum and Maximum at DecimalPlaces; its output is its Value.
  ''' </summary>
  Public Class GH_NumberSlider
    Inherits GH_Param(Of GH_Number)

    Public Shared ReadOnly SliderGuid As New Guid("{3B2F6C1A-8E0D-4C9B-9A57-2D61F04E7C35}")
    Private m_min As Decimal = 0D
    Private m_max As Decimal = 1D
    Private m_decimals As Integer = 3
    Private m_value As Decimal = 0.5D

    Public Sub New()
      MyBase.New(New GH_InstanceDescription("Number Slider", String.Empty, "Numeric slider for single values", "Params", "Input"))
    End Sub
    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return SliderGuid
      End Get
    End Property
    Public ReadOnly Property ImpliedNickName As String
      Get
        Return If(String.IsNullOrWhiteSpace(NickName), Name, NickName)
      End Get
    End Property

    ''' <summary>
    ''' Minimum, Maximum, DecimalPlaces and Value sit on the slider object itself in this stub,
    ''' whereas Grasshopper's GH_NumberSlider exposes them through its Slider property.
    ''' </summary>
    Public Property Minimum As Decimal
      Get
        Return m_min
      End Get
      Set(value As Decimal)
        m_min = value
        Me.Value = m_value
      End Set
    End Property
    Public Property Maximum As Decimal
      Get
        Return m_max
      End Get
      Set(value As Decimal)
        m_max = value
        Me.Value = m_value
      End Set
    End Property
    Public Property DecimalPlaces As Integer
      Get
        Return m_decimals
      End Get
      Set(value As Integer)
        m_decimals = Math.Max(0, Math.Min(12, value))
        Me.Value = m_value
      End Set
    End Property
    ''' <summary>
    ''' Rounded to DecimalPlaces, then clamped to Minimum..Maximum.
    ''' </summary>
    Public Property Value As Decimal
      Get
        Return m_value
      End Get
      Set(value As Decimal)
        m_value = Math.Max(m_min, Math.Min(m_max, Math.Round(value, m_decimals, MidpointRounding.AwayFromZero)))
      End Set
    End Property

    Protected Overrides Sub CollectVolatileData_Custom()
      m_data.Append(New GH_Number(CDbl(m_value)))
    End Sub

    Public Overrides Function Write(writer As GH_IWriter) As Boolean
      Dim chunk As GH_IWriter = writer.CreateChunk("Slider")
      chunk.SetDecimal("Minimum", m_min)
      chunk.SetDecimal("Maximum", m_max)
      chunk.SetInt32("Decimals", m_decimals)
      chunk.SetDecimal("Value", m_value)
      Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(reader As GH_IReader) As Boolean
      Dim chunk As GH_IReader = reader.FindChunk("Slider")
      If chunk IsNot Nothing Then
        m_min = chunk.GetDecimal("Minimum")
        m_max = chunk.GetDecimal("Maximum")
        m_decimals = chunk.GetInt32("Decimals")
        Value = chunk.GetDecimal("Value")
      End If
      Return MyBase.Read(reader)
    End Function
  End Class

End Namespace

Namespace Grasshopper.Kernel.Parameters

  Public Class Param_Number
    Inherits GH_Param(Of GH_Number)
    Public Sub New()
      MyBase.New(New GH_InstanceDescription("Number", "Num", "Contains a collection of floating point numbers", "Params", "Primitive"))
    End Sub
    Public Overrides ReadOnly Property ComponentGuid As Guid
      Get
        Return New Guid("{7C4E0A92-51D3-4F6B-B8E2-9A0D3C615F47}")
      End Get
    End Property
  End Class

End Namespace
