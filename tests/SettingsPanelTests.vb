Imports System.Reflection
Imports Galapagos.Solvers
Imports Grasshopper
Imports Grasshopper.GUI
Imports Xunit

''' <summary>
''' Tests the Galapagos numeric settings panel: edits in its text boxes, labels, checkbox and digit
''' scrollers must write into the GP_SolverSettings it is bound to, and settings assigned to it must
''' display by fixed rules. Panel builds it in a shown form and then assigns the settings, and each
''' test works on the WinForms thread through Ui.Run. Two reflection helpers fire a control's
''' protected click and read the private preset names of a digit scroller.
''' </summary>
Public Class SettingsPanelTests

    ''' <summary>
    ''' The settings are assigned after the form is shown, so assignment happens on a live control;
    ''' Nothing is accepted, as the presets test shows.
    ''' </summary>
    Private Shared Function Panel(settings As GP_SolverSettings) As Galapagos_NumericSettingsUI
        Dim form As New Form(), ui As New Galapagos_NumericSettingsUI()
        form.Controls.Add(ui)
        form.Show()
        ui.Solversettings = settings
        Return ui
    End Function

    Private Shared Sub Click(label As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(label, {EventArgs.Empty})
    End Sub

    Private Shared Function PresetNames(scroller As GH_DigitScroller) As String()
        ' Presets keeps its entries in a private Items field of name, value and text tuples; only
        ' the names are returned.
        Dim items = scroller.Presets.GetType().GetField("Items", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(scroller.Presets)
        Return DirectCast(items, IEnumerable(Of Tuple(Of String, Decimal, String))).Select(Function(p) p.Item1).ToArray()
    End Function

    ''' <summary>Clicked and typed values go into the settings.</summary>
    <Fact>
    Public Sub EditsGoIntoTheSettings()
        Ui.Run(Sub()
                   Dim s As New GP_SolverSettings With {.Target = Double.NegativeInfinity}
                   Dim ui = Panel(s)
                   Assert.Equal("Minimize", ui.TargetFitness.Text)
                   ' Clicking the Maximize and Minimize labels sets Target to positive or negative
                   ' infinity; typing a number sets it, while unparseable text turns the box red
                   ' and keeps the last good value.
                   Click(ui.MaximizeFitness)
                   Assert.Equal(Double.PositiveInfinity, s.Target)
                   Click(ui.MinimizeFitness)
                   Assert.Equal(Double.NegativeInfinity, s.Target)
                   ui.TargetFitness.Text = "12.5"
                   Assert.Equal(12.5, s.Target)
                   ' With a numeric target the threshold box is disabled, yet text typed into it
                   ' still reaches Threshold.
                   Assert.False(ui.ThresholdValue.Enabled)
                   ui.TargetFitness.Text = "twelve"
                   Assert.Equal(Color.Red, ui.TargetFitness.BackColor)
                   Assert.Equal(12.5, s.Target)
                   ui.ThresholdValue.Text = "3.25"
                   Assert.Equal(3.25, s.Threshold)
                   ' Hours and minutes are enabled only after the runtime checkbox is ticked,
                   ' which also sets UseRuntimeLimit.
                   Assert.False(ui.RuntimeHours.Enabled OrElse ui.RuntimeMinutes.Enabled)
                   ui.RuntimeLimit.Checked = True
                   Assert.True(s.UseRuntimeLimit AndAlso ui.RuntimeHours.Enabled AndAlso ui.RuntimeMinutes.Enabled)
                   ui.RuntimeHours.Value = 2
                   ui.RuntimeMinutes.Value = 30
                   Assert.Equal(New TimeSpan(2, 30, 0), s.RuntimeLimit)
                   For Each scroller In {ui.GA_StagnantIterations, ui.GA_PopulationSize, ui.GA_PopulationBoost, ui.GA_Maintain, ui.GA_Inbreeding, ui.SA_Energy, ui.SA_DriftRate, ui.SA_Decay}
                       scroller.Value = 7
                   Next
                   ' Setting each scroller to 7 writes 7 into its field, except that
                   ' SA_EnergyDecay becomes 0.9999, so that scroller's value is not copied one to
                   ' one.
                   Assert.Equal({7, 7, 7, 7, 7, 7, 7, 0.9999}, {s.GA_FruitlessLimit, s.GA_InitialSize, s.GA_InitialBoost, s.GA_MaintainPercentage, s.GA_InbreedingFactor, s.SA_InitialEnergy, s.SA_DriftRate, s.SA_EnergyDecay})
               End Sub)
    End Sub

    ''' <summary>Presets, gradient tints, wording following the prudery level.</summary>
    <Fact>
    Public Sub PresetsGradientsAndPruderyWording()
        ' PruderyLevel is global, so it is saved here and restored in Finally even if the test
        ' fails.
        Dim level = CentralSettings.PruderyLevel
        Try
            Ui.Run(Sub()
                       CentralSettings.PruderyLevel = GH_PruderyFilter.Adults_only
                       Dim ui = Panel(Nothing)
                       ' At Adults_only the label reads Inbreeding and an Incestuous preset
                       ' exists; switching to Safe relabels the existing panel to Gene blending,
                       ' and a new panel offers a Low preset.
                       Assert.Equal("Inbreeding", ui.InbreedingLabel.Text)
                       Assert.Contains("Incestuous", PresetNames(ui.GA_Inbreeding))
                       For Each scroller In {ui.GA_StagnantIterations, ui.GA_PopulationSize, ui.GA_PopulationBoost, ui.GA_Maintain, ui.GA_Inbreeding, ui.SA_Energy, ui.SA_DriftRate, ui.SA_Decay}
                           Assert.NotNull(scroller.DigitScroller.BackgroundGradient)
                           ' Every scroller has a gradient and at least five presets, except
                           ' GA_Maintain, which has no preset requirement.
                           Assert.True(scroller Is ui.GA_Maintain OrElse PresetNames(scroller).Length >= 5)
                       Next
                       Dim tint = ui.GA_PopulationSize.DigitScroller.BackgroundGradient
                       ' The population-size gradient is pure red (240,0,0) at 5 and the system
                       ' control colour at 50.
                       Assert.Equal({Color.FromArgb(240, 0, 0).ToArgb(), SystemColors.Control.ToArgb()}, {tint.ColourAt(5).ToArgb(), tint.ColourAt(50).ToArgb()})
                       CentralSettings.PruderyLevel = GH_PruderyFilter.Safe
                       Assert.Equal("Gene blending", ui.InbreedingLabel.Text)
                       Assert.Contains("Low", PresetNames(Panel(Nothing).GA_Inbreeding))
                   End Sub)
        Finally
            CentralSettings.PruderyLevel = level
        End Try
    End Sub

    ''' <summary>Setter rules (extremes, blank NaN, days in hours, no writes) and text rules.</summary>
    <Fact>
    Public Sub SetterAndTextRules()
        Ui.Run(Sub()
                   ' Double.MinValue shows as Minimize and an unset threshold as an empty box; a
                   ' limit of 1 day 3:15:40 shows 27 hours and 15 minutes, folding days into hours
                   ' and dropping seconds.
                   Dim first As New GP_SolverSettings With {.Target = Double.MinValue, .RuntimeLimit = New TimeSpan(1, 3, 15, 40)}
                   Dim ui = Panel(first)
                   Assert.Equal("Minimize", ui.TargetFitness.Text)
                   Assert.Equal(String.Empty, ui.ThresholdValue.Text)
                   Assert.Equal({27D, 15D}, {ui.RuntimeHours.Value, ui.RuntimeMinutes.Value})
                   Dim s As New GP_SolverSettings With {.Target = Double.MaxValue, .Threshold = 2, .RuntimeLimit = New TimeSpan(2, 30, 40)}
                   ' Assigning new settings switches the panel without writing into the previous
                   ' object, whose Target stays Double.MinValue.
                   ui.Solversettings = s
                   Assert.Equal("Maximize", ui.TargetFitness.Text)
                   Assert.Equal("2", ui.ThresholdValue.Text)
                   Assert.Equal(Double.MinValue, first.Target)
                   ' The word is matched regardless of case, rewritten as Minimize and sets
                   ' negative infinity; unparseable threshold text sets Threshold to NaN, and
                   ' changing minutes rebuilds the limit from hours and minutes, dropping the 40
                   ' seconds.
                   ui.TargetFitness.Text = "mInImIzE"
                   Assert.Equal("Minimize", ui.TargetFitness.Text)
                   Assert.Equal(Double.NegativeInfinity, s.Target)
                   ui.ThresholdValue.Text = "two"
                   Assert.True(Double.IsNaN(s.Threshold))
                   ui.RuntimeMinutes.Value = 20
                   Assert.Equal(New TimeSpan(2, 20, 0), s.RuntimeLimit)
               End Sub)
    End Sub

End Class
