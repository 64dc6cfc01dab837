' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Namespace Galapagos

  Public NotInheritable Class GP_Galapagos
    ''' <summary>
    ''' Shows a small modal about window over the owner.
    ''' </summary>
    Public Shared Sub DisplayBanner(owner As IWin32Window)
      Using f As New Form With {.Text = "About Galapagos", .FormBorderStyle = FormBorderStyle.FixedDialog,
          .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False,
          .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(340, 170), .BackColor = SystemColors.Window}
        Dim body As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.TopCenter,
          .Text = "Evolutionary and annealing solver" & vbLf & "(a plain replacement of the solver library)"}
        Dim title As New Label With {.Dock = DockStyle.Top, .Height = 64, .TextAlign = ContentAlignment.MiddleCenter,
          .Text = "Galapagos", .Font = New Font(FontFamily.GenericSansSerif, 22, FontStyle.Bold), .ForeColor = Color.DarkGreen}
        Dim close As New Button With {.Dock = DockStyle.Bottom, .Height = 30, .Text = "Close", .DialogResult = DialogResult.OK,
          .BackColor = SystemColors.Control}
        f.Controls.AddRange({body, title, close})
        f.AcceptButton = close
        f.CancelButton = close
        f.ShowDialog(owner)
      End Using
    End Sub
  End Class

End Namespace
