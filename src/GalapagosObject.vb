' Grasshopper document object that ties a list of gene object ids and one fitness object id to
' Galapagos solver settings, and opens an editor window for them. DisplayEditor passes this object
' to the editor through SetOwner, so the editor works on the same Inputs list, Output id and
' Settings. Write stores the ids and the UTF-8 bytes of the serialized settings in a
' "GalapagosData" chunk. Read clears the state first and then rebuilds it from that chunk.
Imports Grasshopper.Kernel
Imports GH_IO.Serialization
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Attributes
Imports System.Linq.Enumerable
Imports System.Windows.Forms
Imports Grasshopper

Public Class GalapagosObject
  Inherits GH_DocumentObject

  Sub New()
    MyBase.New("Galapagos", "Galapagos", "Interface with Galapagos evolutionary solver", "Params", "Util")
    ' Sets a shared flag on the GUI class, so it affects every instance and not only this one.
    Galapagos.GUI.GP_GUI.UseBogusDataInGUI = False
    m_settings = Galapagos.Solvers.GP_SolverSettings.Default
  End Sub

  Private m_settings As Galapagos.Solvers.GP_SolverSettings
  Private m_in As New List(Of Guid)
  Private m_out As Guid

  Public Overrides Sub CreateAttributes()
    Me.m_attributes = New GalapagosObjectAttributes(Me)
  End Sub


  Public Overrides ReadOnly Property Exposure As GH_Exposure
    Get
      Return GH_Exposure.senary
    End Get
  End Property
  Public Overrides ReadOnly Property ComponentGuid() As System.Guid
    Get
      Return New Guid("{E6DD2904-14BC-455b-8376-948BF2E3A7BC}")
    End Get
  End Property
  Protected Overrides ReadOnly Property Icon() As System.Drawing.Bitmap
    Get
      Return My.Resources.Galapagos_24x24
    End Get
  End Property

  Public Property Settings() As Galapagos.Solvers.GP_SolverSettings
    Set(value As Galapagos.Solvers.GP_SolverSettings)
      m_settings = value
    End Set
    Get
      Return m_settings
    End Get
  End Property

  Public Property Output() As Guid
    Set(value As Guid)
      m_out = value
    End Set
    Get
      Return m_out
    End Get
  End Property

  Public Function IsInput(ByVal id As Guid) As Boolean
    Return Inputs.Contains(id)
  End Function

  ''' <summary>
  ''' Returns the live backing list rather than a copy, so callers that add or remove ids change
  ''' what Write saves.
  ''' </summary>
  Public ReadOnly Property Inputs() As List(Of Guid)
    Get
      Return m_in
    End Get
  End Property

  Public Sub DisplayEditor()
    Dim editor As New GalapagosEditor()
    editor.SetOwner(Me)
    GUI.GH_WindowsFormUtil.CenterFormOnCursor(editor, True)
    editor.Show(Instances.DocumentEditor)
  End Sub

  Public Overrides Function Write(ByVal writer As GH_IWriter) As Boolean


    Dim chunk As GH_IWriter = writer.CreateChunk("GalapagosData")
    chunk.SetGuid("fitness", m_out)
    ' The count is stored before the indexed "gene" items so that Read knows how many indices to
    ' fetch.
    chunk.SetInt32("gene_count", m_in.Count)
    For i As Integer = 0 To m_in.Count - 1
      chunk.SetGuid("gene", i, m_in(i))
    Next

    ' Settings are only stored when present and non-empty. Otherwise Read finds no
    ' "solver_settings" item and keeps the defaults.
    If (Nothing IsNot Settings) Then
      Dim serialized = Settings.Serialize()
      If (Not String.IsNullOrEmpty(serialized)) Then
        Dim encoding = New System.Text.UTF8Encoding()
        Dim bytes = encoding.GetBytes(serialized)
        chunk.SetByteArray("solver_settings", bytes)
      End If
    End If

    Return MyBase.Write(writer)
  End Function

  Public Overrides Function Read(ByVal reader As GH_IReader) As Boolean
    ' State is reset before reading, so a file without the chunk gives an empty fitness id and no
    ' genes instead of keeping stale values.
    m_out = Guid.Empty
    m_in.Clear()
    Dim chunk As GH_IReader = reader.FindChunk("GalapagosData")
    If (Not chunk Is Nothing) Then
      m_out = chunk.GetGuid("fitness")

      For i As Integer = 0 To chunk.GetInt32("gene_count") - 1
        m_in.Add(chunk.GetGuid("gene", i))

      Next

      ' Defaults are applied first, and deserialization then overwrites them only when stored
      ' settings exist.
      m_settings = Galapagos.Solvers.GP_SolverSettings.Default
      If chunk.ItemExists("solver_settings") Then
        Dim bytes = chunk.GetByteArray("solver_settings")
        Dim encoding = New System.Text.UTF8Encoding()
        Dim serialized = encoding.GetString(bytes)
        If (Not String.IsNullOrEmpty(serialized)) Then
          m_settings.Deserialize(serialized)
        End If
        ' If the loaded settings have no coupling entries, the default entries are appended, so
        ' the list is never left empty after a load.
        If (0 = m_settings.GA_Coupling.Count) Then
          m_settings.GA_Coupling.AddRange(Galapagos.Solvers.GP_SolverSettings.Default.GA_Coupling)
        End If
      End If

    End If
    ' The base class reads the common object data from the outer reader, not from the chunk.
    Return MyBase.Read(reader)
  End Function


End Class
