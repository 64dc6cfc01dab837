' A form whose decimal slider keeps the minimum and maximum scrollers showing the same number of
' decimal places; on load, Grasshopper's default text rendering is applied to its controls.
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Base

Public Class GalapagosGeneListEditor
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub GalapagosGeneListEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GH_WindowsControlUtil.FixTextRenderingDefault(Me.Controls)
    End Sub

    Private Sub DecimalSlider_ValueChanged(sender As Object, e As GH_SliderEventArgs) Handles DecimalSlider.ValueChanged
        ' Convert.ToInt32 rounds to the nearest integer with ties to even, so a slider value of
        ' 2.5 gives 2 places.
        Me.MinimumScroller.DecimalPlaces = Convert.ToInt32(Me.DecimalSlider.Value)
        Me.MaximumScroller.DecimalPlaces = Convert.ToInt32(Me.DecimalSlider.Value)
    End Sub
End Class
