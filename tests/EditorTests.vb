Imports System.IO
Imports System.Reflection
Imports Galapagos.GUI
Imports Galapagos.Solvers
Imports GalapagosExample
Imports Grasshopper.GUI
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Special
Imports Rhino.Display
Imports Xunit

Public Class EditorTests

    ''' <summary>
    ''' Used both to read private fields through Field and to invoke the non-public OnMouseDown and
    ''' BlogBrowser_Navigating methods.
    ''' </summary>
    Private Const Hidden = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>
    ''' GetField with these flags only finds fields declared on the object's runtime type, not
    ''' private fields of its base classes. An unknown name gives Nothing, so GetValue then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Function Field(Of T)(obj As Object, name As String) As T
        Return CType(obj.GetType().GetField(name, Hidden).GetValue(obj), T)
    End Function

    ''' <summary>Opens the Galapagos object's editor by a double-click on its body.</summary>
    Private Shared Function Open(editor As GH_DocumentEditor, galapagos As GalapagosObject) As GalapagosEditor
        Ui.Mouse(editor.Canvas, "OnMouseDoubleClick", MouseButtons.Left, Ui.Centre(galapagos), 2)
        ' Single throws unless exactly one GalapagosEditor form is open, so an editor opened
        ' earlier must already be closed.
        Return Application.OpenForms.OfType(Of GalapagosEditor)().Single()
    End Function

    Private Shared Function Small(editor As GH_DocumentEditor) As GalapagosObject
        Dim galapagos = Ui.LinkAll(editor)
        With galapagos.Settings
            ' RuntimeLimitAndStopEndARun changes GA_FruitlessLimit on the object returned here, so
            ' these values are only defaults for each test.
            .GA_InitialSize = 10 : .GA_InitialBoost = 1 : .GA_FruitlessLimit = 5
        End With
        Return galapagos
    End Function

    ''' <summary>A run keeps one DoEvents busy: tick runs from a timer, which closes the editor after 8 s.</summary>
    Private Shared Sub RunToEnd(ge As GalapagosEditor, start As ToolStripItem, Optional tick As Action = Nothing)
        ' The same Windows Forms timer both enforces the 8-second cap and drives tick, so tick
        ' runs on the UI thread between solver steps and may click editor buttons directly.
        Dim started = Date.Now
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' The timer keeps firing before the start click and after
                                       ' the run, so ticks are skipped unless the start button is
                                       ' disabled, which means a run is in progress.
                                       If ge.StartSolver.Enabled Then Return
                                       If (Date.Now - started).TotalSeconds > 8 Then ge.Close() Else tick?.Invoke()
                                   End Sub
            timer.Start()
            ' For a split button, PerformClick would raise Click rather than ButtonClick, so only
            ' PerformButtonClick starts the default run.
            If TypeOf start Is ToolStripSplitButton Then DirectCast(start, ToolStripSplitButton).PerformButtonClick() Else start.PerformClick()
            ' The start button must already be disabled when the click returns, and the Pump call
            ' below waits, with a limit of 15, for it to be enabled again.
            Assert.False(ge.StartSolver.Enabled)
            Assert.True(Ui.Pump(Function() ge.StartSolver.Enabled, 15))
            ' If the 8-second cap had to close the editor, this fails, so a run that does not end
            ' on its own fails the test.
            Assert.False(ge.IsDisposed)
        End Using
    End Sub

    Private Shared Function Fitness(editor As GH_DocumentEditor) As Double
        Dim value As Double
        GH_Convert.ToDouble(Ui.Find(Of FitnessParameter)(editor).VolatileData.AllData(True).First(), value, GH_Conversion.Both)
        Return value
    End Function

    Private Shared Function Generations(ge As GalapagosEditor) As List(Of IGP_FitnessStatistics)
        ' Each entry is one generation; the tests read entry 0 as the first generation of the
        ' latest run.
        Return Field(Of GP_SpeciesStatistics)(ge, "m_GA_Species").GetStatistics()
    End Function

    Private Shared Function Genes(genome As GP_Genome) As Double()
        ' Returns the genes as a plain array so Assert.Equal compares two genomes value by value
        ' instead of by reference.
        Return genome.Select(Function(g) g.NormalisedValue).ToArray()
    End Function

    ''' <summary>ComputeFitness sets the genes, solves and reads the fitness; no number gives NaN.</summary>
    <Fact>
    Public Sub FitnessDelegateSetsGenesAndReadsTheFitness()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim x = Ui.Find(Of GH_NumberSlider)(editor)
                   Dim pool = Ui.Find(Of GalapagosGeneListObject)(editor)
                   Dim fd As New GalapagosFitnessDelegate With {.PhenoType = Ui.Find(Of FitnessParameter)(editor)}
                   fd.AddGene(x)
                   fd.AddGene(Ui.Find(Of GH_NumberSlider)(editor, 1))
                   fd.AddGene(pool)
                   x.Value = 5D
                   pool.Value(1) = 40D
                   Dim genome = fd.CreateGenome()
                   ' Genes follow AddGene order: slider 0, slider 1, then one gene per pool value,
                   ' so genome(3) is pool.Value(1). Given the asserts here and below, the sliders
                   ' span -10 to 10, so 5 maps to (5 + 10) / 20 = 0.75. The pool spans 0 to 100,
                   ' so 40 maps to 0.4.
                   Assert.Equal({0.75, 0.5, 0.4}, {genome(0).NormalisedValue, genome(1).NormalisedValue, genome(3).NormalisedValue})
                   For i = 0 To 4
                       genome(i).NormalisedValue = {0.65, 0.45, 0.25, 0.25, 0.35}(i)
                   Next
                   Assert.Equal(-1.0, fd.ComputeFitness(genome), 9)
                   Assert.Equal({3D, -1D, 35D}, {x.Value, Ui.Find(Of GH_NumberSlider)(editor, 1).Value, pool.Value(2)})
                   Assert.Equal(-1.0, Fitness(editor), 9)
                   Dim empty As New Param_Number
                   editor.Canvas.Document.AddObject(empty, False)
                   fd.PhenoType = empty
                   ' A fresh Param_Number added to the document holds no number after solving, so
                   ' the fitness comes back as NaN rather than throwing.
                   Assert.True(Double.IsNaN(fd.ComputeFitness(genome)))
               End Sub)
    End Sub

    ''' <summary>Edits a copy of the settings; Cancel drops, OK stores; host disabled meanwhile.</summary>
    <Fact>
    Public Sub EditorEditsACopyOfTheSettings()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim galapagos = Ui.LinkAll(editor)
                   galapagos.Settings.GA_InitialSize = 33
                   ' Cancel runs first, so the value 33 must survive a cancelled edit before the
                   ' OK pass stores 12.
                   For Each ok In {False, True}
                       Dim ge = Open(editor, galapagos)
                       Assert.False(editor.Canvas.Enabled)
                       Assert.NotSame(galapagos.Settings, ge.SolverSettings.Solversettings)
                       ' The settings must be a separate object that serialises identically, so
                       ' edits in the dialog cannot reach the object until OK.
                       Assert.Equal(galapagos.Settings.Serialize(), ge.SolverSettings.Solversettings.Serialize())
                       Assert.Equal({"Options", "Solvers", "Record"}, ge.tabPages.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
                       ' The page check runs only when the browser has some document text, so a
                       ' browser that loaded nothing does not fail the test.
                       If ge.BlogBrowser.DocumentText <> "" Then Assert.Contains("/2011/03/09/fitness-pressure/", ge.BlogBrowser.DocumentText)
                       ge.SolverSettings.GA_PopulationSize.Value = 12D
                       If ok Then ge.DialogOK.PerformClick() Else ge.DialogCancel.PerformClick()
                       Assert.True(ge.IsDisposed)
                       Assert.True(editor.Canvas.Enabled)
                       ' The editor's GA_PopulationSize control writes to GA_InitialSize in the
                       ' stored settings.
                       Assert.Equal(If(ok, 12, 33), galapagos.Settings.GA_InitialSize)
                   Next
               End Sub)
    End Sub

    ''' <summary>Generations, views of one, display factor, Mutate cap, model at the fittest, record.</summary>
    <Fact>
    Public Sub EvolutionaryRunEndsAtTheFittestGenome()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim ge = Open(editor, Small(editor))
                   RunToEnd(ge, ge.StartSolver)
                   Dim stats = Generations(ge)
                   Assert.True(stats.Count > 5)
                   Dim best = stats.SelectMany(Function(s) s.Population).Max(Function(g) g.Fitness)
                   ' After a run, the model must be left solved at the best fitness found in any
                   ' generation, to 9 decimals.
                   Assert.Equal(best, Fitness(editor), 9)
                   ' best.ToString() uses the current culture, so the record text must format
                   ' numbers the same way.
                   Assert.Contains(best.ToString(), ge.txtRecord.Text)

                   ' Selecting generation 1 must make the list, graph and map each show exactly
                   ' that generation's genomes; the map is reached through its private m_genomes
                   ' field.
                   Field(Of GP_SpeciesStatistics)(ge, "m_GA_Species").SetSelection(1)
                   Dim list = Field(Of GP_GenomeList)(ge, "m_GA_GenomeList")
                   Dim population = stats(1).Population
                   Dim shown = {list.Genomes, Field(Of GP_GenomeGraph)(ge, "m_GA_GenomeGraph").Genomes, Field(Of List(Of GP_Genome))(Field(Of GP_GenomeMap)(ge, "m_GA_GenomeMap"), "m_genomes")}
                   Assert.All(shown, Sub(genomes) Assert.Equal(population.Count, genomes.Count))
                   ge.Display25Button.PerformClick()
                   Assert.Equal({False, False, True, False}, {ge.Display100Button.Checked, ge.Display50Button.Checked, ge.Display25Button.Checked, ge.Display10Button.Checked})
                   ' The 25% view keeps Math.Max(1, CInt(0.25 × count)) genomes. With 10 genomes,
                   ' CInt(2.5) rounds half to even and gives 2; with 3 genomes it gives 1, never
                   ' 0.
                   Assert.Equal(Math.Max(1, CInt(0.25 * population.Count)), list.Genomes.Count)
                   ' The list must start with the fittest genome of the selected generation.
                   Assert.Equal(population.Max(Function(g) g.Fitness), list.Genomes(0).Fitness)

                   For i = 1 To 9
                       ge.MutateButton.PerformClick()
                   Next
                   ' After nine Mutate clicks the stored factor must sit at 0.8, to 9 decimals,
                   ' however many of those clicks reach it.
                   Assert.Equal(0.8, Field(Of Double)(ge, "m_mutate"), 9)
               End Sub)
    End Sub

    ''' <summary>Start rules: from sliders spreads by 0.05; from genome needs a selection, seeds if counts match.</summary>
    <Fact>
    Public Sub SeedGenomeIsUsedOnlyWhenTheCountsMatch()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim ge = Open(editor, Small(editor))
                   Dim x = Ui.Find(Of GH_NumberSlider)(editor)
                   x.Value = 5D
                   RunToEnd(ge, ge.mnuStartFromSlider)
                   ' Starting from the sliders with x at 5 (normalised 0.75) must put gene 0 of
                   ' every first-generation genome within 0.05 of that value.
                   Assert.All(Generations(ge)(0).Population, Sub(g) Assert.InRange(g(0).NormalisedValue, 0.7, 0.8))

                   Dim list = Field(Of GP_GenomeList)(ge, "m_GA_GenomeList")
                   For Each selected In {False, True}
                       If selected Then list.SelectedGenome = list.Genomes.Last()
                       ' The menu item's enabled state is read while the drop-down is open, first
                       ' with no genome selected and then with one.
                       ge.StartSolver.ShowDropDown()
                       Assert.Equal(selected, ge.mnuStartFromGenome.Enabled)
                       ge.StartSolver.HideDropDown()
                   Next
                   Dim adam = list.SelectedGenome
                   ' Moving x away from the selected genome's value shows that the first genome
                   ' comes from the seed, not from the sliders.
                   x.Value = -10D
                   RunToEnd(ge, ge.mnuStartFromGenome)
                   Assert.Equal(Genes(adam), Genes(Generations(ge)(0).Population(0)))

                   list.SelectedGenome = list.Genomes(0)
                   x.Value = -10D
                   ' Four pool values give 2 + 4 = 6 genes, which no longer matches the selected
                   ' genome's 5. The seed is therefore ignored and the founder follows the model,
                   ' where x at -10 normalises to 0.0.
                   Ui.Find(Of GalapagosGeneListObject)(editor).Count = 4
                   RunToEnd(ge, ge.mnuStartFromGenome)
                   Dim founder = Generations(ge)(0).Population(0)
                   Assert.Equal(6, founder.Count)
                   Assert.Equal(0.0, founder(0).NormalisedValue)
               End Sub)
    End Sub

    ''' <summary>Runtime limit and Stop end a run; preview None stops drawing while running.</summary>
    <Fact>
    Public Sub RuntimeLimitAndStopEndARun()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim galapagos = Small(editor)
                   With galapagos.Settings
                       ' The very high fruitless limit leaves the 2-second runtime limit as the
                       ' only way the run ends by itself.
                       .GA_FruitlessLimit = 100000 : .UseRuntimeLimit = True : .RuntimeLimit = TimeSpan.FromSeconds(2)
                   End With
                   Dim ge = Open(editor, galapagos)
                   ge.DisplayAll.PerformClick()
                   ge.DisplayNone.PerformClick()
                   ' The three preview options behave as a group: choosing None clears All, which
                   ' was chosen just before.
                   Assert.Equal({False, False, True}, {ge.DisplayAll.Checked, ge.DisplayImprovement.Checked, ge.DisplayNone.Checked})
                   Dim off = False
                   Dim started = Date.Now
                   RunToEnd(ge, ge.StartSolver, Sub() off = off OrElse Not RhinoView.EnableDrawing)
                   Assert.InRange((Date.Now - started).TotalSeconds, 2.0, 5.0)
                   Assert.True(off)
                   Assert.True(RhinoView.EnableDrawing)

                   started = Date.Now
                   RunToEnd(ge, ge.StartSolver, Sub() If (Date.Now - started).TotalSeconds > 0.3 Then ge.SolverStop.PerformClick())
                   Assert.InRange((Date.Now - started).TotalSeconds, 0.3, 1.8)
               End Sub)
    End Sub

    ''' <summary>Temperature, list of at most 25, Next track, Stop; model at the fittest.</summary>
    <Fact>
    Public Sub AnnealingRunTracksUntilStopped()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim galapagos = Ui.LinkAll(editor)
                   galapagos.Settings.SA_EnergyDecay = 0.99
                   Dim ge = Open(editor, galapagos)
                   ' Switches the editor to the annealing solver before the run starts.
                   ge.SA_SolverButton.PerformClick()
                   ' stage drives the tick: 0 waits for a full 25-genome list, 1 waits for a new
                   ' track after Next, 2 means Stop was clicked. tracks holds the track count at
                   ' the moment Next was clicked.
                   Dim stage = 0, tracks = 0, most = 0, coolest = 100.0
                   RunToEnd(ge, ge.StartSolver,
                            Sub()
                                most = Math.Max(most, Field(Of GP_GenomeList)(ge, "m_SA_GenomeList").Genomes.Count)
                                coolest = Math.Min(coolest, Field(Of GP_TemperatureStatistics)(ge, "m_SA_Temperature").Temperature)
                                Dim count = Field(Of GP_AnnealingTrackDisplay)(ge, "m_SA_TrackDisplay").History.Tracks.Count
                                If stage = 0 AndAlso most = 25 Then
                                    tracks = count
                                    ge.NextTrackButton.PerformClick()
                                    stage = 1
                                ElseIf stage = 1 AndAlso count > tracks Then
                                    ge.SolverStop.PerformClick()
                                    stage = 2
                                End If
                            End Sub)
                   Dim history = Field(Of GP_AnnealingTrackDisplay)(ge, "m_SA_TrackDisplay").History
                   Assert.Equal(2, stage)
                   ' The track in progress when Next was clicked must hold between 25 and 3000
                   ' entries.
                   Assert.InRange(history.Tracks(tracks - 1).Count, 25, 3000)
                   Assert.Equal(25, most)
                   ' coolest starts at 100, so this requires some tick to have seen the
                   ' temperature fall below 99 during the run.
                   Assert.True(coolest < 99)
                   Assert.Equal(history.FittestGenome.Fitness, Fitness(editor), 9)
               End Sub)
    End Sub

    ''' <summary>A genome clicked in the list, selected in the graph, reinstated; not once the fitness is gone.</summary>
    <Fact>
    Public Sub ReinstatePutsTheModelAtTheSelectedGenome()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim ge = Open(editor, Small(editor))
                   RunToEnd(ge, ge.StartSolver)
                   Dim list = Field(Of GP_GenomeList)(ge, "m_GA_GenomeList")
                   Dim genome = list.Genomes.Last()
                   GetType(Control).GetMethod("OnMouseDown", Hidden).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 80, 16 * list.Genomes.Count - 8, 0)})
                   Assert.Same(genome, Field(Of GP_GenomeGraph)(ge, "m_GA_GenomeGraph").SelectedGenome)
                   ' The model must not already be at the clicked genome, or the reinstate check
                   ' below would pass without doing anything.
                   Assert.NotEqual(genome.Fitness, Fitness(editor))
                   ge.ReinstateButton.PerformClick()
                   Assert.Equal(genome.Fitness, Fitness(editor), 9)
                   ' The slider spans -10 to 10, so its value must equal -10 + 20 × the genome's
                   ' gene 0, to 2 decimals.
                   Assert.Equal(-10 + 20 * genome(0).NormalisedValue, CDbl(Ui.Find(Of GH_NumberSlider)(editor).Value), 2)
                   ' Pointing Output at a new Guid that matches no object leaves no fitness to
                   ' read, after which Reinstate must end up disabled.
                   Ui.Find(Of GalapagosObject)(editor).Output = Guid.NewGuid()
                   ge.ReinstateButton.PerformClick()
                   Assert.False(ge.ReinstateButton.Enabled)
               End Sub)
    End Sub

    ''' <summary>About shows the modal banner over the editor.</summary>
    <Fact>
    Public Sub AboutShowsTheBanner()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim ge = Open(editor, Ui.LinkAll(editor))
                   Dim banner As Form = Nothing
                   ' PerformClick on About does not return while the modal banner is open. The
                   ' queued callback runs inside the banner's message loop, finds the modal form
                   ' and closes it, so the click can return. banner stays Nothing if no modal form
                   ' was open.
                   ge.BeginInvoke(New Action(Sub()
                                                 banner = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                                 banner?.Close()
                                             End Sub))
                   ge.btnAbout.PerformClick()
                   Assert.NotNull(banner)
               End Sub)
    End Sub

    ''' <summary>A link the system takes is cancelled (Mono 6.8 takes none); about:blank passes.</summary>
    <Fact>
    Public Sub BlogLinksOpenInTheSystemBrowser()
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim log = Path.Combine(dir, "url")
        Dim path0 = Environment.GetEnvironmentVariable("PATH")
        Directory.CreateDirectory(dir)
        Dim script = Path.Combine(dir, "xdg-open")
        ' The fake xdg-open writes its first argument to the log file. Placing its folder first on
        ' PATH makes any xdg-open call found through PATH land there. The chmod call and the ':'
        ' separator both assume a Unix-like system.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$1"" > '" & log & "'" & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path0)
        Try
            Ui.Run(Sub()
                       Dim editor = Ui.Example()
                       Dim ge = Open(editor, Ui.LinkAll(editor))
                       Dim navigating = GetType(GalapagosEditor).GetMethod("BlogBrowser_Navigating", Hidden)
                       Dim url = "http://solvernotes.example/2011/03/09/fitness-pressure/"
                       Dim link As New WebBrowserNavigatingEventArgs(New Uri(url), "")
                       Dim blank As New WebBrowserNavigatingEventArgs(New Uri("about:blank"), "")
                       ' The private Navigating handler is invoked directly with a web link and
                       ' then with about:blank, without loading any page.
                       navigating.Invoke(ge, {ge.BlogBrowser, link})
                       navigating.Invoke(ge, {ge.BlogBrowser, blank})
                       Assert.False(blank.Cancel)
                       ' When the handler cancelled the link, the URL must reach the log within 5.
                       ' When it did not, the log must stay without it for 0.5, so Pump's result
                       ' must equal Cancel in both cases.
                       Assert.Equal(link.Cancel, Ui.Pump(Function() File.Exists(log) AndAlso File.ReadAllText(log).Trim() = url, If(link.Cancel, 5, 0.5)))
                   End Sub)
        Finally
            ' PATH is restored and the temporary folder deleted even when the test fails, so later
            ' tests do not run the fake xdg-open.
            Environment.SetEnvironmentVariable("PATH", path0)
            Directory.Delete(dir, True)
        End Try
    End Sub

End Class
