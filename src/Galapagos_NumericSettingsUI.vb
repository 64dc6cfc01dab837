' Edits a GP_SolverSettings object through text boxes for the fitness target and threshold, a
' runtime-limit checkbox with hour and minute scrollers, and digit scrollers for the genetic (GA_)
' and annealing (SA_) parameters. On load the scrollers get colour gradients and named presets.
' The inbreeding label's wording follows CentralSettings.PruderyLevel through an event that is
' subscribed on load and removed when the handle is destroyed. Assigning Solversettings copies its
' values into the controls while m_settings is Nothing, so the change handlers, each guarded by a
' null check, do not write back during loading. Once m_settings holds the object, every control
' edit writes straight into it, so the caller's object changes as the user types. Toggling Enabled
' cascades to all child controls and re-runs target validation.
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Grasshopper
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Gradient
Imports Grasshopper.Kernel
Imports Galapagos.Solvers

Public Class Galapagos_NumericSettingsUI

#Region "Form Load, Destruction, Pruderation"

    ' On Load
    Private Sub Galapagos_NumericSettingsUI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Presets are built once here from the prudery level at load time; later level changes
        ' reach only the label through PruderyLevelChanged, not the inbreeding preset names.
        Call AssignGradients()
        Call AssignPresets()
        ' Called directly so the label is correct before any change event fires.
        Call PruderyLevelChanged()

        ' CentralSettings is reached through the type, not an instance, so this subscription keeps
        ' the form reachable until it is removed in the HandleDestroyed handler.
        AddHandler CentralSettings.PruderyLevelChanged, AddressOf PruderyLevelChanged

    End Sub

    ' On Form Destroyed (for any reason)
    Private Sub Galapagos_NumericSettingsUI_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed

        RemoveHandler CentralSettings.PruderyLevelChanged, AddressOf PruderyLevelChanged

    End Sub

    ' Pruderation Level changed (Inbreeding/Gene blending)
    Private Sub PruderyLevelChanged()

        ' Adults_only and Unrestricted show "Inbreeding"; any other level shows "Gene blending".
        ' The slider and its value are the same in both cases.
        Select Case CentralSettings.PruderyLevel
            Case GH_PruderyFilter.Adults_only, GH_PruderyFilter.Unrestricted
                Me.InbreedingLabel.Text = "Inbreeding"
            Case Else
                Me.InbreedingLabel.Text = "Gene blending"
        End Select

    End Sub

#End Region

#Region "Settings Property"

    ''' <summary>
    ''' Starts as the Default settings, so edits made before Solversettings is first assigned go
    ''' into that object.
    ''' </summary>
    Private m_settings As GP_SolverSettings = GP_SolverSettings.Default

    ''' <summary>
    ''' Hidden from the designer's property grid; the value is meant to be assigned in code.
    ''' </summary>
    <Browsable(False)>
    Public Property Solversettings As GP_SolverSettings
        Get
            ' Returns the same object the handlers write into, so reading it later sees every edit
            ' made in the panel.
            Return m_settings
        End Get
        Set(ByVal value As GP_SolverSettings)

            ' Don't update events when we're messing with settings
            m_settings = Nothing

            ' Set defaults if needed
            If value Is Nothing Then value = GP_SolverSettings.Default

            ' Set target value and buttons
            If value.InfiniteTarget Then
                ' Either true infinity or the extreme finite value counts. For example, Target =
                ' Double.MinValue shows "Minimize". If InfiniteTarget is set but Target is neither
                ' extreme, the text box keeps whatever it held before.
                If Double.IsNegativeInfinity(value.Target) OrElse value.Target = Double.MinValue Then
                    TargetFitness.Text = "Minimize"
                End If
                If Double.IsPositiveInfinity(value.Target) OrElse value.Target = Double.MaxValue Then
                    TargetFitness.Text = "Maximize"
                End If
            Else
                ' Setting the text fires TextChanged and then ReevaluateTarget. With m_settings
                ' still Nothing, that call only recolours the box and switches the threshold box
                ' on or off; it does not write Target.
                TargetFitness.Text = value.Target.ToString()
            End If

            ' Set threshold value and clear text if NaN
            If Double.IsNaN(value.Threshold) Then
                ' NaN means no threshold. The threshold handler maps an empty box back to NaN, so
                ' the round trip is stable.
                ThresholdValue.Text = String.Empty
            Else
                ThresholdValue.Text = value.Threshold.ToString()
            End If

            ' Set generic solver parameters
            RuntimeLimit.Checked = value.UseRuntimeLimit
            ' Whole days are folded into hours and seconds are dropped. For example, 1 day 3 h 20
            ' min 40 s shows as 27 hours and 20 minutes.
            RuntimeHours.Value = value.RuntimeLimit.Hours + value.RuntimeLimit.Days * 24
            RuntimeMinutes.Value = value.RuntimeLimit.Minutes

            ' Set EA parameters
            GA_StagnantIterations.Value = value.GA_FruitlessLimit
            GA_PopulationBoost.Value = value.GA_InitialBoost
            GA_PopulationSize.Value = value.GA_InitialSize
            GA_Maintain.Value = value.GA_MaintainPercentage
            GA_Inbreeding.Value = value.GA_InbreedingFactor

            ' Set SA parameters
            SA_DriftRate.Value = value.SA_DriftRate
            ' Each scroller assignment below may raise ValueChanged, which is harmless here
            ' because m_settings is Nothing until the last step of the setter.
            SA_Energy.Value = value.SA_InitialEnergy
            SA_Decay.Value = value.SA_EnergyDecay

            ' Update events
            m_settings = value
        End Set
    End Property

#End Region

#Region "UI Initialization"

    ' Create gradients
    Private Sub AssignGradients()

        ' Create colourful gradients!
        Dim warning As Color = Color.FromArgb(255, 155, 0)
        ' Each GH_Gradient pairs stop values with colours, so a scroller's background shifts from
        ' bad through warning towards the plain control colour as its value nears the recommended
        ' band.
        Dim bad As Color = Color.FromArgb(240, 0, 0)
        ' "best" is the ordinary control background, so values inside the recommended range look
        ' unmarked. For population size, 50 lies between the two best stops at 20 and 100 and
        ' shows plain; 7 lies between the bad stop at 5 and the warning stop at 10.
        Dim best As Color = SystemColors.Control

        ' Max stagnant generations
        GA_StagnantIterations.DigitScroller.BackgroundGradient = New GH_Gradient(
            {10, 25, 50, 100, 200, 500}, {bad, warning, best, best, warning, bad})
        ' Population size
        GA_PopulationSize.DigitScroller.BackgroundGradient = New GH_Gradient(
            {5, 10, 20, 100, 200, 500}, {bad, warning, best, best, warning, bad})
        ' Maintained percentage
        GA_Maintain.DigitScroller.BackgroundGradient = New GH_Gradient(
            {20, 35, 50}, {best, warning, bad})
        ' Boost factor
        GA_PopulationBoost.DigitScroller.BackgroundGradient = New GH_Gradient(
            {5, 20, 100}, {best, warning, bad})
        ' Inbreeding factor
        GA_Inbreeding.DigitScroller.BackgroundGradient = New GH_Gradient(
            {-100, 0, 50, 80, 95, 100}, {bad, warning, best, best, warning, bad})
        ' Energy decay rate
        SA_Decay.DigitScroller.BackgroundGradient = New GH_Gradient(
            {0.6, 0.75, 0.8, 0.98, 0.99, 1}, {bad, warning, best, best, warning, bad})
        ' Initial energy
        SA_Energy.DigitScroller.BackgroundGradient = New GH_Gradient(
            {0, 15, 30}, {bad, warning, best})
        ' Drift rate
        SA_DriftRate.DigitScroller.BackgroundGradient = New GH_Gradient(
            {0, 10, 20, 80, 90, 100}, {bad, warning, best, best, warning, bad})

    End Sub

    ' Create and assign preset values to number sliders
    Private Sub AssignPresets()

        ' Cooling rate
        SA_Decay.Presets.AddPreset("Torpid", 0.99, "Use in cases of low initial energy or difficult problems")
        ' Each preset is a name, a value and a tooltip-style description attached to the scroller.
        SA_Decay.Presets.AddPreset("Vapid", 0.98, "Use in cases of low initial energy or difficult problems")
        SA_Decay.Presets.AddPreset("Tepid", 0.95, "This is a good default for average problems")
        SA_Decay.Presets.AddPreset("Languid", 0.9, "This is a good default for simple problems")
        SA_Decay.Presets.AddPreset("Avid", 0.85, "Use in cases of few possible maxima")
        SA_Decay.Presets.AddPreset("Fervid", 0.8, "Fast cooling, you're better off using a slower schedule")
        SA_Decay.Presets.AddPreset("Rapid", 0.7, "Very fast cooling, this is probably too low a value")

        ' Energy
        SA_Energy.Presets.AddPreset("Searing", 100, "Highest possible starting temperature, this is the recommended default")
        SA_Energy.Presets.AddPreset("Sizzling", 50, "Use in cases of few possible maxima")
        SA_Energy.Presets.AddPreset("Sultry", 25, "Use in cases of few possible maxima")
        SA_Energy.Presets.AddPreset("Stuffy", 10, "Low temperature, use to find local solutions only")
        SA_Energy.Presets.AddPreset("Siberian", 5, "Very low temperature, use to find local solutions only")

        ' Drift rate
        SA_DriftRate.Presets.AddPreset("Shatter", 100, "Every gene will be shuffled every time, you probably don't want this")
        SA_DriftRate.Presets.AddPreset("Shake", 75, "Whole lotta shaking going on")
        SA_DriftRate.Presets.AddPreset("Shamble", 50, "Use in cases where genes are closely related")
        SA_DriftRate.Presets.AddPreset("Shuffle", 25, "Use in cases where genes somewhat depend on each other")
        SA_DriftRate.Presets.AddPreset("Subdue", 0, "Use in cases where genes are unrelated")

        ' Stagnant iterations
        GA_StagnantIterations.Presets.AddPreset("The Dude", 200, "Use in cases of unpredictable solution attraction basins")
        GA_StagnantIterations.Presets.AddPreset("Relaxed", 100, "Use in cases of lots of local maxima")
        GA_StagnantIterations.Presets.AddPreset("Calm", 50, "Sensible default, good things take time")
        GA_StagnantIterations.Presets.AddPreset("Antsy", 20, "Use in cases of few local maxima")
        GA_StagnantIterations.Presets.AddPreset("Fidgety", 10, "Use in cases of obvious solutions")
        GA_StagnantIterations.Presets.AddPreset("Jittery", 5, "Seriously, sit down and relax, it'll take longer than this to find a good solution")

        ' Population size
        GA_PopulationSize.Presets.AddPreset("XS", 10, "Use in cases of obvious solutions and no local maxima")
        GA_PopulationSize.Presets.AddPreset("S", 20, "Use in cases of simple solutions and few local maxima")
        GA_PopulationSize.Presets.AddPreset("M", 35, "Use this sensible default if you're confused")
        GA_PopulationSize.Presets.AddPreset("L", 50, "Use in cases of multiple maxima")
        GA_PopulationSize.Presets.AddPreset("XL", 100, "Use in cases of similar local maxima")
        GA_PopulationSize.Presets.AddPreset("Mississippi", 200, "Use in cases of many similar local maxima")

        ' Population boost
        GA_PopulationBoost.Presets.AddPreset("Ginormous", 50, "Use in cases of many and similar local maxima")
        GA_PopulationBoost.Presets.AddPreset("Humongous", 20, "Use in cases of many and similar local maxima")
        GA_PopulationBoost.Presets.AddPreset("Massive", 10, "Use in cases of similar local maxima")
        GA_PopulationBoost.Presets.AddPreset("Large", 5, "Use when there's a few local maxima")
        GA_PopulationBoost.Presets.AddPreset("Normal", 2, "This is a sensible default")
        GA_PopulationBoost.Presets.AddPreset("None", 1, "Use in cases of obvious solutions")

        ' Inbreeding
        Select Case CentralSettings.PruderyLevel
            ' Both branches offer the same values (90, 75, 50, 0, -50); only the names and
            ' descriptions change with the prudery level. All of these values fall inside the -100
            ' to 100 span used by the inbreeding gradient.
            Case GH_PruderyFilter.Adults_only, GH_PruderyFilter.Unrestricted
                GA_Inbreeding.Presets.AddPreset("Incestuous", 90, "Genomes pick similar mates, incestuous mating might converge too quickly")
                GA_Inbreeding.Presets.AddPreset("Ideal", 75, "Genomes pick mates that are not too different, not too similar")
                GA_Inbreeding.Presets.AddPreset("Borderline", 50, "Genomes pick mates that are fairly different, use when the fitness landscape is rough")
                GA_Inbreeding.Presets.AddPreset("Questionable", 0, "Genomes pick mates on the far end of the spectrum")
                GA_Inbreeding.Presets.AddPreset("Zoophilic", -50, "Genomes pick very different mates, zoophilic mating will result in long runtimes")
            Case Else
                GA_Inbreeding.Presets.AddPreset("Low", 90, "Genomes pick similar mates, low blending might converge too quickly")
                GA_Inbreeding.Presets.AddPreset("Ideal", 75, "Genomes pick mates that are not too different, not too similar")
                GA_Inbreeding.Presets.AddPreset("Borderline", 50, "Genomes pick mates that are fairly different, use when the fitness landscape is rough")
                GA_Inbreeding.Presets.AddPreset("High", 0, "Genomes pick mates on the far end of the spectrum")
                GA_Inbreeding.Presets.AddPreset("Very high", -50, "Genomes pick very different mates, high blending will result in long runtimes")
        End Select

    End Sub

#End Region

#Region "Fitness Settings UI"

    ' Minimize fitness
    Private Sub MinimizeFitness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinimizeFitness.Click
        ' Only the text is set here. The resulting TextChanged runs ReevaluateTarget, which writes
        ' Target to the settings.
        TargetFitness.Text = "Minimize"
    End Sub

    ' Maximize fitness
    Private Sub MaximizeFitness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaximizeFitness.Click
        TargetFitness.Text = "Maximize"
    End Sub

    ' On fitness target change
    Private Sub TargetFitness_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles TargetFitness.TextChanged
        Call ReevaluateTarget()
    End Sub

    ' Check target input, set m_settings value
    Private Sub ReevaluateTarget()

        ' An empty box turns red and leaves both the stored Target and the threshold box's enabled
        ' state as they were.
        If TargetFitness.TextLength = 0 Then
            ' User left it empty
            TargetFitness.BackColor = Color.Red
        ElseIf TargetFitness.Text.Equals("Minimize", StringComparison.OrdinalIgnoreCase) Then
            ' MIN FITNESS
            TargetFitness.Text = "Minimize"
            ' The assignment above normalises the case, so typing "minimize" becomes "Minimize".
            ' That refires TextChanged, and the second pass matches the same branch again.
            TargetFitness.BackColor = SystemColors.Window
            ' A threshold only applies to open-ended minimise or maximise runs. A fixed numeric
            ' target disables the threshold box instead.
            ThresholdValue.Enabled = True       ' Enable threshold value
            If (m_settings IsNot Nothing) Then m_settings.Target = Double.NegativeInfinity
        ElseIf TargetFitness.Text.Equals("Maximize", StringComparison.OrdinalIgnoreCase) Then
            ' MAX FITNESS
            TargetFitness.Text = "Maximize"
            TargetFitness.BackColor = SystemColors.Window
            ThresholdValue.Enabled = True       ' Enable threshold value
            If (m_settings IsNot Nothing) Then m_settings.Target = Double.PositiveInfinity
        Else
            ' TRY TO RESOLVE USER INPUT
            Dim val As Double = Double.NaN
            ' If the text cannot be converted, the box turns red and m_settings.Target keeps its
            ' last valid value.
            If GH_Convert.ToDouble(TargetFitness.Text, val, GH_Conversion.Both) Then
                ' Got a valid value, store in solver settings
                TargetFitness.BackColor = SystemColors.Window
                ThresholdValue.Enabled = False      ' Disable threshold value
                If (m_settings IsNot Nothing) Then m_settings.Target = val
            Else
                ' Invalid value, color error
                TargetFitness.BackColor = Color.Red
            End If
        End If

    End Sub

    ' On change of threshold value
    Private Sub ThresholdValue_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles ThresholdValue.TextChanged

        ' Unlike the target box, an empty threshold is valid and means no threshold, so the box
        ' stays white and NaN is stored.
        If ThresholdValue.TextLength = 0 Then
            ' User left it empty 
            ThresholdValue.BackColor = SystemColors.Window
            If (m_settings IsNot Nothing) Then m_settings.Threshold = Double.NaN
        Else
            ' Check the user input
            Dim val As Double = Double.NaN
            If GH_Convert.ToDouble(ThresholdValue.Text, val, GH_Conversion.Both) Then
                ThresholdValue.BackColor = SystemColors.Window
                If (m_settings IsNot Nothing) Then m_settings.Threshold = val
            Else
                ThresholdValue.BackColor = Color.Red
                ' An unparsable threshold also stores NaN. The run then behaves as if no threshold
                ' were set, while the red colour flags the input.
                If (m_settings IsNot Nothing) Then m_settings.Threshold = Double.NaN
            End If
        End If
    End Sub

    ' On change of runtime limit checkbox
    Private Sub RuntimeLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles RuntimeLimit.CheckedChanged
        ' Disable/Enable runtime field
        RuntimeHours.Enabled = RuntimeLimit.Checked
        ' The checkbox only enables or disables the fields. The hour and minute values are still
        ' stored when the limit is off.
        RuntimeMinutes.Enabled = RuntimeLimit.Checked
        If (m_settings IsNot Nothing) Then m_settings.UseRuntimeLimit = RuntimeLimit.Checked
    End Sub

    ' On changing runtime hours
    Private Sub RuntimeHours_ValueChanged(ByVal sender As Object, ByVal e As Base.GH_DigitScrollerEventArgs) Handles RuntimeHours.ValueChanged
        If (m_settings IsNot Nothing) Then
            ' Both runtime handlers rebuild the whole TimeSpan from both scrollers, so changing
            ' either one keeps the other part. For example, 2 hours and 30 minutes gives 2 ×
            ' TicksPerHour + 30 × TicksPerMinute, which is 9000 seconds.
            m_settings.RuntimeLimit = New TimeSpan(TimeSpan.TicksPerHour * Convert.ToInt32(RuntimeHours.Value) + TimeSpan.TicksPerMinute * Convert.ToInt32(RuntimeMinutes.Value))
        End If
    End Sub

    ' On changing runtime minutes
    Private Sub RuntimeMinutes_ValueChanged(ByVal sender As Object, ByVal e As Base.GH_DigitScrollerEventArgs) Handles RuntimeMinutes.ValueChanged
        If (m_settings IsNot Nothing) Then
            m_settings.RuntimeLimit = New TimeSpan(TimeSpan.TicksPerHour * Convert.ToInt32(RuntimeHours.Value) + TimeSpan.TicksPerMinute * Convert.ToInt32(RuntimeMinutes.Value))
        End If
    End Sub

    ' On changing maximum iterations
    Private Sub GA_StagnantIterations_ValueChanged(ByVal sender As Object, ByVal e As Base.GH_DigitScrollerEventArgs) Handles GA_StagnantIterations.ValueChanged
        ' Convert.ToInt32 rounds to the nearest integer, with ties going to the even number,
        ' rather than truncating. The other integer settings below follow the same rule.
        If (m_settings IsNot Nothing) Then m_settings.GA_FruitlessLimit = Convert.ToInt32(GA_StagnantIterations.Value)
    End Sub

    ' On changing population size
    Private Sub GA_PopulationSize_ValueChanged(ByVal sender As Object, ByVal e As Base.GH_DigitScrollerEventArgs) Handles GA_PopulationSize.ValueChanged
        If (m_settings IsNot Nothing) Then m_settings.GA_InitialSize = Convert.ToInt32(GA_PopulationSize.Value)
    End Sub

    ' On changing population boost
    Private Sub GA_PopulationBoost_ValueChanged(ByVal sender As Object, ByVal e As Base.GH_DigitScrollerEventArgs) Handles GA_PopulationBoost.ValueChanged
        If (m_settings IsNot Nothing) Then m_settings.GA_InitialBoost = Convert.ToInt32(GA_PopulationBoost.Value)
    End Sub

    ' On changing maintained percentage
    Private Sub GA_Maintain_ValueChanged(sender As Object, e As Base.GH_DigitScrollerEventArgs) Handles GA_Maintain.ValueChanged
        If (m_settings IsNot Nothing) Then m_settings.GA_MaintainPercentage = Convert.ToInt32(GA_Maintain.Value)
    End Sub

    ' On changing inbreeding factor
    Private Sub GA_Inbreeding_ValueChanged(sender As Object, e As Base.GH_DigitScrollerEventArgs) Handles GA_Inbreeding.ValueChanged
        If (m_settings IsNot Nothing) Then m_settings.GA_InbreedingFactor = Convert.ToInt32(GA_Inbreeding.Value)
    End Sub

    ' On changing initial energy
    Private Sub SA_Energy_ValueChanged(sender As Object, e As Base.GH_DigitScrollerEventArgs) Handles SA_Energy.ValueChanged
        If (m_settings IsNot Nothing) Then m_settings.SA_InitialEnergy = Convert.ToInt32(SA_Energy.Value)
    End Sub

    ' On changing drift rate
    Private Sub SA_DriftRate_ValueChanged(sender As Object, e As Base.GH_DigitScrollerEventArgs) Handles SA_DriftRate.ValueChanged
        If (m_settings IsNot Nothing) Then m_settings.SA_DriftRate = Convert.ToInt32(SA_DriftRate.Value)
    End Sub

    ' On changing decay rate
    Private Sub SA_Decay_ValueChanged(sender As Object, e As Base.GH_DigitScrollerEventArgs) Handles SA_Decay.ValueChanged
        ' The decay is the only setting kept as a Double, because its presets and gradient stops
        ' are fractions between 0.6 and 1.
        If (m_settings IsNot Nothing) Then m_settings.SA_EnergyDecay = Convert.ToDouble(SA_Decay.Value)
    End Sub

    ' On enabled
    Private Sub Galapagos_NumericSettingsUI_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        MinimizeFitness.Enabled = Me.Enabled
        MaximizeFitness.Enabled = Me.Enabled
        TargetFitness.Enabled = Me.Enabled
        ' This line enables the threshold box unconditionally. The ReevaluateTarget call at the
        ' end disables it again when the target is a fixed number.
        ThresholdValue.Enabled = Me.Enabled
        RuntimeLimit.Enabled = Me.Enabled
        ' The runtime fields stay disabled while the checkbox is cleared, even when the panel
        ' itself is enabled.
        RuntimeHours.Enabled = Me.Enabled And RuntimeLimit.Checked
        RuntimeMinutes.Enabled = Me.Enabled And RuntimeLimit.Checked

        GA_StagnantIterations.Enabled = Me.Enabled
        GA_PopulationSize.Enabled = Me.Enabled
        GA_PopulationBoost.Enabled = Me.Enabled
        GA_Maintain.Enabled = Me.Enabled
        GA_Inbreeding.Enabled = Me.Enabled

        SA_Energy.Enabled = Me.Enabled
        SA_Decay.Enabled = Me.Enabled
        SA_DriftRate.Enabled = Me.Enabled

        ' Validation runs only on enabling, which restores the target box colour and the threshold
        ' state. When disabling, every control stays off regardless of the target.
        If Me.Enabled Then ReevaluateTarget()
    End Sub

#End Region

End Class
