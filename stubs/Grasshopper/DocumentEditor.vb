' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports GH_IO.Serialization
Imports Grasshopper.Kernel
Imports Grasshopper.GUI.Canvas

Namespace Grasshopper.GUI

  ''' <summary>
  ''' The host window: a menu and a canvas showing one document.
  ''' </summary>
  Public Class GH_DocumentEditor
    Inherits Form

    Private ReadOnly m_menu As New MenuStrip
    Private ReadOnly m_states As New Dictionary(Of Guid, String)

    Public Sub New()
      Text = "Document editor"
      ClientSize = New Size(1000, 640)
      Canvas.Dock = DockStyle.Fill
      Canvas.Document = New GH_Document
      Controls.Add(Canvas)
      Controls.Add(m_menu)
      MainMenuStrip = m_menu

      Dim file As ToolStripMenuItem = AddMenu(m_menu.Items, "&File")
      AddMenu(file.DropDownItems, "&Open...", AddressOf Menu_Open)
      AddMenu(file.DropDownItems, "Save &As...", AddressOf Menu_SaveAs)
      Dim edit As ToolStripMenuItem = AddMenu(m_menu.Items, "&Edit")
      Dim undo As ToolStripMenuItem = AddMenu(edit.DropDownItems, "&Undo", Sub() Canvas.Document.Undo())
      undo.ShortcutKeyDisplayString = "Ctrl+Z"
      AddHandler edit.DropDownOpening, Sub() undo.Text = "&Undo " & Canvas.Document.UndoName
      AddMenu(edit.DropDownItems, "&Save State", AddressOf Menu_SaveState)
      AddMenu(edit.DropDownItems, "&Restore State", AddressOf Menu_RestoreState)
      Dim prudery As ToolStripMenuItem = AddMenu(AddMenu(m_menu.Items, "&View").DropDownItems, "&Prudery level")
      For Each level As GH_PruderyFilter In [Enum].GetValues(GetType(GH_PruderyFilter))
        AddMenu(prudery.DropDownItems, level.ToString().Replace("_", " "), Sub() CentralSettings.PruderyLevel = level).Tag = level
      Next
      AddHandler prudery.DropDownOpening,
        Sub()
          For Each item As ToolStripMenuItem In prudery.DropDownItems
            item.Checked = CType(item.Tag, GH_PruderyFilter) = CentralSettings.PruderyLevel
          Next
        End Sub

      Instances.DocumentEditor = Me
      Instances.ActiveCanvas = Canvas
    End Sub

    Public ReadOnly Property Canvas As New GH_Canvas

    Private Shared Function AddMenu(items As ToolStripItemCollection, text As String, Optional click As EventHandler = Nothing) As ToolStripMenuItem
      Dim item As New ToolStripMenuItem(text)
      If click IsNot Nothing Then AddHandler item.Click, click
      items.Add(item)
      Return item
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
      If keyData <> (Keys.Control Or Keys.Z) OrElse Not m_menu.Enabled Then Return MyBase.ProcessCmdKey(msg, keyData)
      Canvas.Document.Undo()
      Return True
    End Function

    Public Sub DisableUI()
      m_menu.Enabled = False
      Canvas.Enabled = False
    End Sub
    Public Sub EnableUI()
      m_menu.Enabled = True
      Canvas.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the document as XML through a GH_LooseChunk.
    ''' </summary>
    Public Sub SaveDocument(path As String)
      Dim chunk As New GH_LooseChunk("Document")
      Canvas.Document.Write(chunk)
      IO.File.WriteAllText(path, chunk.Serialize_Xml())
    End Sub
    ''' <summary>
    ''' Replaces the shown document with the one in the file and solves it.
    ''' </summary>
    Public Sub OpenDocument(path As String)
      Dim chunk As New GH_LooseChunk("Document")
      chunk.Deserialize_Xml(IO.File.ReadAllText(path))
      Dim doc As New GH_Document
      doc.Read(chunk)
      Canvas.Document = doc
      doc.NewSolution(True)
    End Sub

    Private Sub Menu_Open(sender As Object, e As EventArgs)
      Using dialog As New OpenFileDialog With {.Filter = "Documents (*.xml)|*.xml|All files|*.*"}
        If dialog.ShowDialog(Me) = DialogResult.OK Then OpenDocument(dialog.FileName)
      End Using
    End Sub
    Private Sub Menu_SaveAs(sender As Object, e As EventArgs)
      ' Save As here offers only *.xml and always writes XML text through Serialize_Xml, whereas
      ' Grasshopper itself also saves binary .gh files alongside XML .ghx ones.
      Using dialog As New SaveFileDialog With {.Filter = "Documents (*.xml)|*.xml", .DefaultExt = "xml"}
        If dialog.ShowDialog(Me) = DialogResult.OK Then SaveDocument(dialog.FileName)
      End Using
    End Sub
    Private Sub Menu_SaveState(sender As Object, e As EventArgs)
      m_states.Clear()
      For Each obj As IGH_StateAwareObject In Canvas.Document.Objects.OfType(Of IGH_StateAwareObject)()
        m_states(DirectCast(obj, IGH_DocumentObject).InstanceGuid) = obj.SaveState()
      Next
    End Sub
    Private Sub Menu_RestoreState(sender As Object, e As EventArgs)
      For Each obj As IGH_StateAwareObject In Canvas.Document.Objects.OfType(Of IGH_StateAwareObject)()
        Dim state As String = Nothing
        If m_states.TryGetValue(DirectCast(obj, IGH_DocumentObject).InstanceGuid, state) Then obj.LoadState(state)
      Next
      Canvas.Document.NewSolution(False)
    End Sub
  End Class

End Namespace
