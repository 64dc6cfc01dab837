' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Namespace Grasshopper.GUI

  Public NotInheritable Class GH_WindowsControlUtil
    ''' <summary>Switches text-drawing controls, at any depth, to GDI text rendering.</summary>
    Public Shared Sub FixTextRenderingDefault(controls As Control.ControlCollection)
      For Each c As Control In controls
        If TypeOf c Is Label Then DirectCast(c, Label).UseCompatibleTextRendering = False
        If TypeOf c Is ButtonBase Then DirectCast(c, ButtonBase).UseCompatibleTextRendering = False
        If TypeOf c Is GroupBox Then DirectCast(c, GroupBox).UseCompatibleTextRendering = False
        FixTextRenderingDefault(c.Controls)
      Next
    End Sub
  End Class

  Public NotInheritable Class GH_WindowsFormUtil
    ''' <summary>Places the form centred on the cursor, inside the screen's working area when asked.</summary>
    Public Shared Sub CenterFormOnCursor(form As Form, limitToScreen As Boolean)
      Dim pt As Point = Cursor.Position
      Dim rec As New Rectangle(pt.X - form.Width \ 2, pt.Y - form.Height \ 2, form.Width, form.Height)
      If limitToScreen Then
        Dim area As Rectangle = Screen.FromPoint(pt).WorkingArea
        rec.X = Math.Max(area.Left, Math.Min(rec.X, area.Right - rec.Width))
        rec.Y = Math.Max(area.Top, Math.Min(rec.Y, area.Bottom - rec.Height))
      End If
      form.StartPosition = FormStartPosition.Manual
      form.Location = rec.Location
    End Sub
  End Class

End Namespace
