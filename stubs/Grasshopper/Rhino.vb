' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Namespace Rhino

  Public NotInheritable Class RhinoApp
    Public Shared Sub WriteLine(text As String)
      Console.WriteLine(text)
    End Sub
  End Class

  ''' <summary>
  ''' A stand-in for the modelling document: its views draw nothing.
  ''' </summary>
  Public Class RhinoDoc
    Public Shared ReadOnly Property ActiveDoc As New RhinoDoc
    Public ReadOnly Property Views As New Display.ViewTable
  End Class

End Namespace

Namespace Rhino.Display

  Public Class ViewTable
    Public Sub Redraw()
    End Sub
  End Class

  Public NotInheritable Class RhinoView
    Public Shared Property EnableDrawing As Boolean = True
  End Class

End Namespace
