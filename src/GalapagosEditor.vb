' Hosts the dialog for a Galapagos solver object, where the user picks an evolutionary or an
' annealing solver, edits a private copy of its settings and runs it against the Grasshopper
' document. Start goes through StartUtil into StartGASolver or StartSASolver. Each one builds that
' solver's feedback controls, builds a fitness delegate from the owner's input genes and output
' parameter, and loops until the solver stops, is aborted or runs past its time limit. It then
' re-evaluates the fittest genome and returns the form to editor mode. During a run, the flags
' m_abort, m_nextTrack, m_mutate and m_fitness are shared by the button handlers, AbortDelegate
' and GenomeSolved. Settings reach the owner only through OK.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Types
Imports Grasshopper.Kernel.Special
Imports Grasshopper.GUI.HTML
Imports Grasshopper.GUI

Imports Galapagos
Imports Galapagos.GUI
Imports Galapagos.Solvers
Imports Galapagos.Solvers.Evolution
Imports Galapagos.Solvers.Annealing

Imports Rhino
Imports Rhino.Display

''' <summary>
''' Edits go into m_settings, a copy made in LoadSettings. They are written back to the owner only
''' by the OK handler, so Cancel or closing the window discards them.
''' </summary>
Public Class GalapagosEditor

#Region " Events "

    ''' <summary>
    ''' While the form is open, the owning document editor's UI is disabled so the canvas cannot be
    ''' changed under a running solver. FormClosing re-enables it.
    ''' </summary>
    Private Sub GalapagosEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Grasshopper.GUI.GH_WindowsControlUtil.FixTextRenderingDefault(Controls)
        Me.tlbSolverControls.Visible = True
        Me.tlbDisplaySettings.Visible = True
        ' The field starts as Always, so assigning Improvement passes the setter's change check
        ' and ticks the matching menu item. Assigning the current value would leave all checkmarks
        ' untouched.
        Me.DisplayUpdate = DisplayUpdateMode.Improvement
        Me.EnableEditorMode()

        SetBlogPostField()
        Me.ReinstateButton.Enabled = False

        Me.ClearSolverSpecificUI()

        ' The handler is removed again in FormClosing. It is also called once here so the button
        ' image matches the level that is already set.
        AddHandler Grasshopper.CentralSettings.PruderyLevelChanged, AddressOf PruderyLevelChanged
        PruderyLevelChanged()

        If (Owner IsNot Nothing) Then
            If (TypeOf (Owner) Is GH_DocumentEditor) Then
                DirectCast(Owner, GH_DocumentEditor).DisableUI()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Closing also ends any running solver loop. m_abort is set here, and EnableEditorMode
    ''' disables SolverStop, which both loops treat as an abort request on their next pass.
    ''' </summary>
    Private Sub GalapagosEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Me.EnableEditorMode()

        m_abort = True

        If (Owner IsNot Nothing) Then
            If (TypeOf (Owner) Is GH_DocumentEditor) Then
                DirectCast(Owner, GH_DocumentEditor).EnableUI()
            End If
        End If

        RemoveHandler Grasshopper.CentralSettings.PruderyLevelChanged, AddressOf PruderyLevelChanged
    End Sub

    ''' <summary>
    ''' Pure and Safe levels get one GA button image, and every other level gets the alternative
    ''' image.
    ''' </summary>
    Private Sub PruderyLevelChanged()
        Select Case Grasshopper.CentralSettings.PruderyLevel
            Case Grasshopper.GUI.GH_PruderyFilter.Pure, Grasshopper.GUI.GH_PruderyFilter.Safe
                Me.GA_SolverButton.Image = My.Resources.GA_Solver
            Case Else
                Me.GA_SolverButton.Image = My.Resources.GA_Solver_Safe_
        End Select
    End Sub

    ''' <summary>
    ''' A null owner loads the default settings. Otherwise the owner's settings are copied, so the
    ''' form never edits the owner's object directly.
    ''' </summary>
    Public Sub SetOwner(ByVal gp_object As GalapagosObject)
        m_owner = gp_object
        If (m_owner Is Nothing) Then
            LoadSettings(Nothing)
        Else
            LoadSettings(m_owner.Settings)
        End If

    End Sub

    ''' <summary>
    ''' Builds a fixed HTML page of article links and loads it through DocumentText. Clicked links
    ''' are sent out by BlogBrowser_Navigating rather than opened in the embedded browser.
    ''' </summary>
    Private Sub SetBlogPostField()
        Dim html As GH_HtmlWriter = New GH_HtmlWriter
        Dim css As GH_CssConstants = New GH_CssConstants

        html.Title = "Galapagos Blog Posts"
        html.WriteDivStart(css.BlockChapter)
        html.WriteText("Blog posts on 'Solver Notes'", css.TextSection)
        html.WriteDivEnd()
        html.WriteHorizontalGradient(GH_GraphicsUtil.BlendColour(css.ColourBackground, System.Drawing.Color.FromArgb(50, Color.Black)), css.ColourBackground, 10, 1)

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/04/epatps01/", "Evolutionary Principles applied to Problem Solving")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/04/fitness-functions/", "Evolutionary Solvers: Fitness Functions")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/04/selection-mechanisms/", "Evolutionary Solvers: Selection")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/04/coupling-algorithms/", "Evolutionary Solvers: Coupling")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/05/evolutionary-solver-coalescence-algorithms/", "Evolutionary Solvers: Coalescence")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/05/evolutionary-solver-mutations/", "Evolutionary Solvers: Mutations")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/07/define-fitness/", "Define ""Fitness""....")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/03/09/fitness-pressure/", "Fitness Pressure")
        html.WriteDivEnd()

        html.WriteDivStart(css.BlockContent, css.Text)
        html.WriteLink("http://solvernotes.example/2011/07/31/on-getting-lucky-in-higher-dimensions/", "On getting lucky in higher dimensions")
        html.WriteDivEnd()

        Me.BlogBrowser.AllowNavigation = False
        Me.BlogBrowser.AllowWebBrowserDrop = False
        Me.BlogBrowser.DocumentText = html.ComposeHTMLDocument(css.Default)


    End Sub

    ''' <summary>
    ''' The copy constructor keeps edits local until OK. Any solver type other than
    ''' SimulatedAnnealing is shown as the evolutionary solver, so the two toolbar buttons always
    ''' end up mutually exclusive.
    ''' </summary>
    Private Sub LoadSettings(ByVal settings As GP_SolverSettings)
        If (settings Is Nothing) Then
            m_settings = GP_SolverSettings.Default
        Else
            m_settings = New GP_SolverSettings(settings)
        End If

        Me.SolverSettings.Solversettings = m_settings

        Select Case m_settings.Solver
            Case GP_SolverType.SimulatedAnnealing
                Me.SA_SolverButton.Checked = True
                Me.GA_SolverButton.Checked = False
            Case Else
                Me.GA_SolverButton.Checked = True
                Me.SA_SolverButton.Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Assigning DocumentText navigates the control to about:blank, so that address must be allowed
    ''' through or the page would never load. Any other address is opened by the shell and cancelled
    ''' in the control. If the launch throws, the event is left uncancelled.
    ''' </summary>
    Private Sub BlogBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles BlogBrowser.Navigating
        If (e.Url.OriginalString.Equals("about:blank", System.StringComparison.OrdinalIgnoreCase)) Then
            Return
        Else
            Try
                Process.Start(New ProcessStartInfo(e.Url.OriginalString) With {.UseShellExecute = True})
                e.Cancel = True
            Catch ex As Exception
                Return
            End Try
        End If

    End Sub

    ''' <summary>
    ''' At most one of the two genome lists exists at a time, because each Create*UI method calls
    ''' ClearSolverSpecificUI before building its own controls. The GA list is checked first, and
    ''' the result is Nothing when no solver UI has been built.
    ''' </summary>
    Private ReadOnly Property SelectedGenome() As GP_Genome
        Get
            Dim rc As GP_Genome
            If (m_GA_GenomeList IsNot Nothing) Then
                rc = m_GA_GenomeList.SelectedGenome
            ElseIf (m_SA_GenomeList IsNot Nothing) Then
                rc = m_SA_GenomeList.SelectedGenome
            Else
                rc = Nothing
            End If

            Return rc
        End Get
    End Property

    ''' <summary>
    ''' The GA button always stores the Smooth variant. LoadSettings maps every non-annealing value
    ''' back to this button.
    ''' </summary>
    Private Sub GA_SolverButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GA_SolverButton.Click
        Me.GA_SolverButton.Checked = True
        Me.SA_SolverButton.Checked = False
        m_settings.Solver = GP_SolverType.GeneticAlgorithm_Smooth
    End Sub
    Private Sub SA_SolverButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SA_SolverButton.Click
        Me.GA_SolverButton.Checked = False
        Me.SA_SolverButton.Checked = True
        m_settings.Solver = GP_SolverType.SimulatedAnnealing
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Galapagos.GP_Galapagos.DisplayBanner(Me)
    End Sub

    ''' <summary>
    ''' "Start from genome" is offered only while a genome is selected in whichever list currently
    ''' exists.
    ''' </summary>
    Private Sub btnStart_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartSolver.DropDownOpening
        Me.mnuStartFromGenome.Enabled = (Me.SelectedGenome IsNot Nothing)
    End Sub
    ''' <summary>
    ''' The plain start passes a deviation of 1.0, while both menu starts pass 0.05. Only the
    ''' evolutionary solver forwards this value, to CreateFounderPopulation; the annealing start
    ''' ignores it.
    ''' </summary>
    Private Sub btnStart_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles StartSolver.ButtonClick
        StartUtil(Nothing, 1.0)
    End Sub
    Private Sub mnuStartFromSlider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStartFromSlider.Click
        StartUtil(Nothing, 0.05)
    End Sub
    Private Sub mnuStartFromGenome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStartFromGenome.Click
        StartUtil(Me.SelectedGenome, 0.05)
    End Sub

    ''' <summary>
    ''' Solver mode is switched on before launching. Both solver methods are Async Sub, so this call
    ''' returns at their first Await and the run continues on the UI thread through later awaits.
    ''' The click handlers keep the two buttons exclusive, so only one of the two checks starts a
    ''' solver.
    ''' </summary>
    Private Sub StartUtil(ByVal adam As GP_Genome, ByVal deviation As Double)

        Me.EnableSolverMode()

        If (Me.GA_SolverButton.Checked) Then
            Me.StartGASolver(adam, deviation)
        End If

        If (Me.SA_SolverButton.Checked) Then
            Me.StartSASolver(adam)
        End If

    End Sub

    ''' <summary>
    ''' Sets the flag that AbortDelegate reports to the solver, and also asks the owner's document
    ''' to abort whatever solution it is currently computing.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolverStop.Click
        m_abort = True
        If (m_owner IsNot Nothing) Then
            Dim doc As GH_Document = m_owner.OnPingDocument
            If (doc IsNot Nothing) Then
                doc.RequestAbortSolution()
            End If
        End If
    End Sub

    Private Sub DisplayAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayAll.Click
        Me.DisplayUpdate = DisplayUpdateMode.Always
    End Sub
    Private Sub DisplayImprovement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayImprovement.Click
        Me.DisplayUpdate = DisplayUpdateMode.Improvement
    End Sub
    Private Sub DisplayNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayNone.Click
        Me.DisplayUpdate = DisplayUpdateMode.Never
    End Sub

    ''' <summary>
    ''' Both owner and settings must exist for the write-back. Close then runs FormClosing, which
    ''' restores editor mode and the owner's UI.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DialogOK.Click
        If ((m_owner IsNot Nothing) AndAlso (m_settings IsNot Nothing)) Then
            m_owner.Settings = m_settings
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DialogCancel.Click
        Me.Close()
    End Sub
    Private Sub GenomeListContainer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles GenomeListContainer.Scroll
        RhinoApp.WriteLine("Genome List Container Scroll!")
    End Sub

    ''' <summary>
    ''' These go through GenomeDisplayFactor, which clamps the value, updates the checkmarks and
    ''' refilters the current species selection.
    ''' </summary>
    Private Sub Display100Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display100Button.Click
        GenomeDisplayFactor = 100
    End Sub
    Private Sub Display50Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display50Button.Click
        GenomeDisplayFactor = 50
    End Sub
    Private Sub Display25Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display25Button.Click
        GenomeDisplayFactor = 25
    End Sub
    Private Sub Display10Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Display10Button.Click
        GenomeDisplayFactor = 10
    End Sub

    ''' <summary>
    ''' Each click adds 0.1, capped at 0.8. The GA loop reads the pending amount and resets it
    ''' before each Evolve call. For example, three clicks during one generation pass 0.3 to the
    ''' next generation, and later generations get 0 again.
    ''' </summary>
    Private Sub MutateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MutateButton.Click
        m_mutate += 0.1
        m_mutate = Math.Min(m_mutate, 0.8)
    End Sub
    ''' <summary>
    ''' While the annealing solver is selected, this makes AbortDelegate return True, which ends the
    ''' current Anneal call. StartSASolver then clears the flag and starts a new track.
    ''' </summary>
    Private Sub NextTrackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextTrackButton.Click
        m_nextTrack = True
    End Sub

    ''' <summary>
    ''' The delegate is rebuilt from the current document, so genes added or removed since the run
    ''' are picked up. The selected genome is then evaluated through it. The button is disabled when
    ''' there is no selection or no usable delegate.
    ''' </summary>
    Private Sub ReinstateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReinstateButton.Click
        Dim genome As GP_Genome = Me.SelectedGenome
        If (genome Is Nothing) Then
            Me.ReinstateButton.Enabled = False
            Exit Sub
        Else
            CreateFitnessDelegate()
            If (m_delegate Is Nothing) Then
                Me.ReinstateButton.Enabled = False
            Else
                m_delegate.ComputeFitness(genome)
            End If
        End If
    End Sub

#End Region

#Region " Mode Control "

    ''' <summary>
    ''' Drawing may have been switched off by GenomeSolved during a run. It is turned back on and
    ''' all views are redrawn here, so the final state becomes visible. Load, closing and both
    ''' solvers' Finally blocks call this.
    ''' </summary>
    Private Sub EnableEditorMode()
        Me.EnableMode(True)
        RhinoView.EnableDrawing = True
        RhinoDoc.ActiveDoc.Views.Redraw()
    End Sub
    Private Sub EnableSolverMode()
        Me.EnableMode(False)
    End Sub
    ''' <summary>
    ''' True enables the editor controls and disables Stop; False does the reverse. The solver loops
    ''' rely on Stop being disabled as a signal to abort.
    ''' </summary>
    Private Sub EnableMode(ByVal flag As Boolean)
        Me.DialogOK.Enabled = flag
        Me.DialogCancel.Enabled = flag
        Me.StartSolver.Enabled = flag
        Me.SolverSettings.Enabled = flag
        Me.ReinstateButton.Enabled = flag
        Me.SolverStop.Enabled = Not flag
    End Sub

#End Region

#Region " User Interface "

    ''' <summary>
    ''' Handlers are detached before each control is disposed, so disposed controls cannot call back
    ''' into the form. Their genome collections are emptied too. Both the GA and the SA sets are
    ''' torn down, whichever one is present.
    ''' </summary>
    Private Sub ClearSolverSpecificUI()

        ' Clear Rhino Display Settings
        Me.DisplayLabel.Visible = False
        Me.Display100Button.Visible = False
        Me.Display50Button.Visible = False
        Me.Display25Button.Visible = False
        Me.Display10Button.Visible = False

        Me.GA_Separator1.Visible = False
        Me.MutateButton.Visible = False

        Me.NextTrackButton.Visible = False

        ' Clear Evolutionary solver UI-Elements (if any)
        If (Me.m_GA_GenomeMap IsNot Nothing) Then
            Me.FeedbackTable.Controls.Remove(Me.m_GA_GenomeMap)
            Me.m_GA_GenomeMap.SetGenomes(Nothing)
            Me.m_GA_GenomeMap.Dispose()
            Me.m_GA_GenomeMap = Nothing
        End If
        If (Me.m_GA_GenomeGraph IsNot Nothing) Then
            RemoveHandler Me.m_GA_GenomeGraph.SelectionChanged, AddressOf Me.GA_GenomeGraph_SelectionChanged
            Me.FeedbackTable.Controls.Remove(Me.m_GA_GenomeGraph)
            Me.m_GA_GenomeGraph.Genomes.Clear()
            Me.m_GA_GenomeGraph.Dispose()
            Me.m_GA_GenomeGraph = Nothing
        End If
        If (Me.m_GA_GenomeList IsNot Nothing) Then
            RemoveHandler Me.m_GA_GenomeList.SelectionChanged, AddressOf Me.GA_GenomeList_SelectionChanged
            Me.GenomeListContainer.Controls.Remove(Me.m_GA_GenomeList)
            Me.m_GA_GenomeList.Genomes.Clear()
            Me.m_GA_GenomeList.Dispose()
            Me.m_GA_GenomeList = Nothing
        End If
        If (Me.m_GA_Species IsNot Nothing) Then
            RemoveHandler Me.m_GA_Species.SelectedIndexChanged, AddressOf Me.GA_Species_SelectedIndexChanged
            Me.FeedbackTable.Controls.Remove(Me.m_GA_Species)
            Me.m_GA_Species.SetStatistics(New List(Of IGP_FitnessStatistics))
            Me.m_GA_Species.Dispose()
            Me.m_GA_Species = Nothing
        End If

        ' Clear Annealing Solver elements
        If (Me.m_SA_Temperature IsNot Nothing) Then
            Me.FeedbackTable.Controls.Remove(Me.m_SA_Temperature)
            Me.m_SA_Temperature.Dispose()
            Me.m_SA_Temperature = Nothing
        End If
        If (Me.m_SA_GenomeList IsNot Nothing) Then
            RemoveHandler Me.m_SA_GenomeList.SelectionChanged, AddressOf Me.SA_GenomeList_SelectionChanged
            Me.GenomeListContainer.Controls.Remove(Me.m_SA_GenomeList)
            Me.m_SA_GenomeList.Genomes.Clear()
            Me.m_SA_GenomeList.Dispose()
            Me.m_SA_GenomeList = Nothing
        End If
        If (Me.m_SA_TrackDisplay IsNot Nothing) Then
            Me.FeedbackTable.Controls.Remove(Me.m_SA_TrackDisplay)
            Me.m_SA_TrackDisplay.History = Nothing
            Me.m_SA_TrackDisplay.Dispose()
            Me.m_SA_TrackDisplay = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The controls are rebuilt only if any of the four GA controls is missing. A repeated GA run
    ''' reuses the existing ones, which StartGASolver then clears. The map goes in cell (0,2), the
    ''' graph in (1,2), the species chart in row 0 across three columns, and the list into
    ''' GenomeListContainer.
    ''' </summary>
    Private Sub CreateEvolutionUI()

        If ((Me.m_GA_Species Is Nothing) OrElse (Me.m_GA_GenomeMap Is Nothing) OrElse _
            (Me.m_GA_GenomeList Is Nothing) OrElse (Me.m_GA_GenomeGraph Is Nothing)) Then

            Me.ClearSolverSpecificUI()

            ' Create and add Rhino Display Settings
            Me.DisplayLabel.Visible = True
            Me.Display100Button.Visible = True
            Me.Display50Button.Visible = True
            Me.Display25Button.Visible = True
            Me.Display10Button.Visible = True
            Me.GA_Separator1.Visible = True
            Me.MutateButton.Visible = True

            ' Create and add genome-map display
            Me.m_GA_GenomeMap = New GP_GenomeMap
            Me.m_GA_GenomeMap.Dock = DockStyle.Fill
            Me.m_GA_GenomeMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.m_GA_GenomeMap.Padding = New System.Windows.Forms.Padding(5)
            Me.m_GA_GenomeMap.Margin = New System.Windows.Forms.Padding(0)
            Me.m_GA_GenomeMap.DistanceWeight = 0.005
            Me.m_GA_GenomeMap.GenomeRadius = 3
            Me.m_GA_GenomeMap.Iterations = 2000
            Me.FeedbackTable.Controls.Add(Me.m_GA_GenomeMap, 0, 2)

            ' Create and add genome-graph
            Me.m_GA_GenomeGraph = New GP_GenomeGraph
            Me.m_GA_GenomeGraph.Dock = DockStyle.Fill
            Me.m_GA_GenomeGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.m_GA_GenomeGraph.Padding = New System.Windows.Forms.Padding(5)
            Me.m_GA_GenomeGraph.Margin = New System.Windows.Forms.Padding(0)
            Me.m_GA_GenomeGraph.PopulationLimitEdge = Color.FromArgb(0, 0, 100)
            Me.m_GA_GenomeGraph.PopulationLimitFill = Color.FromArgb(125, 130, 230)
            Me.m_GA_GenomeGraph.SelectedGraph = Color.FromArgb(150, 0, 0)
            Me.m_GA_GenomeGraph.SelectedBlur = Color.FromArgb(255, 220, 60)
            Me.FeedbackTable.Controls.Add(Me.m_GA_GenomeGraph, 1, 2)
            AddHandler Me.m_GA_GenomeGraph.SelectionChanged, AddressOf GA_GenomeGraph_SelectionChanged

            ' Create and add genome-list
            Me.m_GA_GenomeList = New GP_GenomeList
            Me.m_GA_GenomeList.Dock = DockStyle.Top
            Me.m_GA_GenomeList.BorderStyle = BorderStyle.None
            Me.m_GA_GenomeList.Padding = New Padding(0)
            Me.m_GA_GenomeList.Margin = New Padding(0)
            Me.GenomeListContainer.Controls.Add(Me.m_GA_GenomeList)
            AddHandler Me.m_GA_GenomeList.SelectionChanged, AddressOf GA_GenomeList_SelectionChanged


            ' Create and add species statistics object
            Me.m_GA_Species = New GP_SpeciesStatistics
            Me.m_GA_Species.Dock = DockStyle.Fill
            Me.m_GA_Species.BorderStyle = BorderStyle.None
            Me.m_GA_Species.Padding = New Padding(0)
            Me.m_GA_Species.Margin = New Padding(5, 0, 5, 0)

            Me.m_GA_Species.Font = GH_FontServer.NewFont(Me.Font.FontFamily, 7, FontStyle.Regular)
            Me.m_GA_Species.FirstGeneration = 0
            Me.m_GA_Species.LogScale = 1
            Me.m_GA_Species.PanOffset = 0
            Me.m_GA_Species.SelectedIndex0 = -1
            Me.m_GA_Species.SelectedIndex1 = -1
            Me.FeedbackTable.Controls.Add(Me.m_GA_Species, 0, 0)
            Me.FeedbackTable.SetColumnSpan(Me.m_GA_Species, 3)
            AddHandler Me.m_GA_Species.SelectedIndexChanged, AddressOf GA_Species_SelectedIndexChanged
            Me.m_GA_Species.Focus()

        End If

    End Sub

    ''' <summary>
    ''' The controls are rebuilt only when one of the three SA controls is missing. The temperature
    ''' display takes cell (0,2), the track display takes row 0 across three columns, and the list
    ''' keeps at most 25 entries.
    ''' </summary>
    Private Sub CreateAnnealingUI()

        If ((Me.m_SA_GenomeList Is Nothing) OrElse (Me.m_SA_Temperature Is Nothing) OrElse (Me.m_SA_TrackDisplay Is Nothing)) Then

            Me.ClearSolverSpecificUI()
            Me.NextTrackButton.Visible = True

            ' Create and add temperature control object
            Me.m_SA_Temperature = New GP_TemperatureStatistics
            Me.m_SA_Temperature.Dock = DockStyle.Fill
            Me.m_SA_Temperature.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.m_SA_Temperature.Padding = New System.Windows.Forms.Padding(0)
            Me.m_SA_Temperature.Margin = New System.Windows.Forms.Padding(0)
            Me.m_SA_Temperature.BackColor = SystemColors.Window
            Me.FeedbackTable.Controls.Add(Me.m_SA_Temperature, 0, 2)

            ' Create and add genome-list
            Me.m_SA_GenomeList = New GP_GenomeList
            Me.m_SA_GenomeList.Dock = DockStyle.Top
            Me.m_SA_GenomeList.BorderStyle = BorderStyle.None
            Me.m_SA_GenomeList.Padding = New Padding(0)
            Me.m_SA_GenomeList.Margin = New Padding(0)
            Me.m_SA_GenomeList.MaxCount = 25
            Me.GenomeListContainer.Controls.Add(Me.m_SA_GenomeList)
            AddHandler Me.m_SA_GenomeList.SelectionChanged, AddressOf SA_GenomeList_SelectionChanged

            ' Create and add track display
            Me.m_SA_TrackDisplay = New GP_AnnealingTrackDisplay
            Me.m_SA_TrackDisplay.Dock = DockStyle.Fill
            Me.m_SA_TrackDisplay.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.m_SA_TrackDisplay.Padding = New Padding(0)
            Me.m_SA_TrackDisplay.Margin = New Padding(0)
            Me.m_SA_TrackDisplay.History = Nothing
            Me.FeedbackTable.Controls.Add(Me.m_SA_TrackDisplay, 0, 0)
            Me.FeedbackTable.SetColumnSpan(Me.m_SA_TrackDisplay, 3)

        End If

    End Sub

    ''' <summary>
    ''' Called both by the species chart and by FixGenomeDisplayButtons. It empties the map, list
    ''' and graph, then refills them from the selected range of generations.
    ''' </summary>
    Private Sub GA_Species_SelectedIndexChanged(ByVal sender As Object, ByVal e As GP_SelectedIndexEventArgs)

        If (Me.m_GA_GenomeMap IsNot Nothing) Then
            Me.m_GA_GenomeMap.Clear()
        End If
        If (Me.m_GA_GenomeList IsNot Nothing) Then
            Me.m_GA_GenomeList.Clear()
        End If
        If (Me.m_GA_GenomeGraph IsNot Nothing) Then
            Me.m_GA_GenomeGraph.Clear()
        End If

        Dim obj As GP_SpeciesStatistics = DirectCast(sender, GP_SpeciesStatistics)

        If (e.IsSelection) Then

            ' Populate one or more genomes as desired
            Dim index0 As Integer = Math.Min(e.SelectedIndex0, e.SelectedIndex1)
            Dim index1 As Integer = Math.Max(e.SelectedIndex0, e.SelectedIndex1)
            Dim genomes As New List(Of GP_Genome)
            For i As Integer = index0 To index1
                genomes.AddRange(obj.GetStatistics()(i).Population)
            Next

            If (genomes.Count <> 0) Then

                ' Below 100%, the genomes are put in descending order of their own comparison and
                ' only the first share is kept. For example, 230 genomes at 25 give 57.5, which
                ' CType rounds to 58. Five genomes at 10 give 0.5, which rounds to 0 and is then
                ' raised to 1.
                If (Me.GenomeDisplayFactor < 100) Then
                    genomes.Sort()
                    genomes.Reverse()

                    Dim cnt As Integer = CType(0.01 * genomes.Count * Me.GenomeDisplayFactor, Integer)
                    cnt = Math.Max(cnt, 1)
                    If (cnt < genomes.Count) Then
                        genomes.RemoveRange(cnt, genomes.Count - cnt)
                    End If
                End If

                ' To the genome-map
                If (Me.m_GA_GenomeMap IsNot Nothing) Then
                    Me.m_GA_GenomeMap.SetGenomes(genomes)
                End If

                ' To the genome-list
                If (Me.m_GA_GenomeList IsNot Nothing) Then
                    Me.m_GA_GenomeList.AddGenome(genomes)
                End If

                ' To the genome-graph
                If (Me.m_GA_GenomeGraph IsNot Nothing) Then
                    Me.m_GA_GenomeGraph.AddGenome(genomes)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps the graph and list selections in step and enables Reinstate only while a genome is
    ''' selected.
    ''' </summary>
    Private Sub GA_GenomeGraph_SelectionChanged(ByVal sender As Object, ByVal e As GP_GenomeEventArgs)
        Me.ReinstateButton.Enabled = (e.SelectedGenome IsNot Nothing)
        If (Me.m_GA_GenomeList IsNot Nothing) Then
            Me.m_GA_GenomeList.SelectedGenome = e.SelectedGenome
        End If
    End Sub
    Private Sub GA_GenomeList_SelectionChanged(ByVal sender As Object, ByVal e As GP_GenomeEventArgs)
        Me.ReinstateButton.Enabled = (e.SelectedGenome IsNot Nothing)
        If (Me.m_GA_GenomeGraph IsNot Nothing) Then
            Me.m_GA_GenomeGraph.SelectedGenome = e.SelectedGenome
        End If
    End Sub
    Private Sub SA_GenomeList_SelectionChanged(ByVal sender As Object, ByVal e As GP_GenomeEventArgs)
        Me.ReinstateButton.Enabled = (e.SelectedGenome IsNot Nothing)
    End Sub
    ''' <summary>
    ''' Values are clamped to the range 1..100; for example, 150 becomes 100 and 0 becomes 1. Only a
    ''' real change refreshes the buttons and refilters, and values other than 100, 50, 25 and 10
    ''' leave every button unchecked.
    ''' </summary>
    Public Property GenomeDisplayFactor() As Integer
        Get
            Return m_genomedisplay
        End Get
        Set(ByVal value As Integer)
            value = Math.Max(value, 1)
            value = Math.Min(value, 100)
            If (m_genomedisplay <> value) Then
                m_genomedisplay = value
                Me.FixGenomeDisplayButtons()
            End If
        End Set
    End Property
    ''' <summary>
    ''' After the checkmarks are updated, the species handler is re-run with the current selection,
    ''' so the views immediately show the new percentage.
    ''' </summary>
    Private Sub FixGenomeDisplayButtons()
        Display100Button.Checked = (GenomeDisplayFactor = 100)
        Display50Button.Checked = (GenomeDisplayFactor = 50)
        Display25Button.Checked = (GenomeDisplayFactor = 25)
        Display10Button.Checked = (GenomeDisplayFactor = 10)

        If (m_GA_Species IsNot Nothing) Then
            Dim e As New GP_SelectedIndexEventArgs(m_GA_Species.SelectedIndex0, m_GA_Species.SelectedIndex1)
            Me.GA_Species_SelectedIndexChanged(Me.m_GA_Species, e)
        End If
    End Sub

#End Region

#Region " Genome Update "

    Private Enum DisplayUpdateMode As Integer
        Always = 0
        Improvement = 1
        Never = 2
    End Enum
    ''' <summary>
    ''' A change resets m_fitness to Double.MinValue. In Improvement mode, the next solved genome
    ''' then counts as an improvement and is drawn.
    ''' </summary>
    Private Property DisplayUpdate() As DisplayUpdateMode
        Get
            Return m_displayMode
        End Get
        Set(ByVal value As DisplayUpdateMode)
            If (m_displayMode <> value) Then
                m_displayMode = value

                DisplayAll.Checked = (m_displayMode = DisplayUpdateMode.Always)
                DisplayImprovement.Checked = (m_displayMode = DisplayUpdateMode.Improvement)
                DisplayNone.Checked = (m_displayMode = DisplayUpdateMode.Never)
                m_fitness = Double.MinValue

            End If
        End Set
    End Property
    Private Sub SetViewportDisplay()
        If (m_displayMode = DisplayUpdateMode.Always) Then
            RhinoView.EnableDrawing = True
        Else
            m_fitness = Double.MinValue
            RhinoView.EnableDrawing = False
        End If
    End Sub
    Private Sub ResetViewportDisplay()
        RhinoView.EnableDrawing = True
    End Sub

    ''' <summary>
    ''' m_fitness is the best mapped fitness drawn so far in Improvement mode. m_mutate is the extra
    ''' mutation waiting for the next generation. m_nextTrack is a pending request to start a new
    ''' annealing track.
    ''' </summary>
    Private m_displayMode As DisplayUpdateMode = DisplayUpdateMode.Always
    Private m_genomedisplay As Integer = 100
    Private m_fitness As Double = Double.MinValue
    Private m_mutate As Double = 0.0
    Private m_nextTrack As Boolean = False

#End Region

#Region " Solving "

    Private m_settings As GP_SolverSettings
    Private m_abort As Boolean = False
    Private m_start As DateTime = DateTime.Now

    Private ReadOnly Property TimeLimitAbort() As Boolean
        Get
            Return (m_settings.RuntimeLimit < (DateTime.Now - m_start))
        End Get
    End Property

    ''' <summary>
    ''' Both solvers poll this during a run. Once the runtime limit is exceeded, m_abort latches
    ''' True and stays so until the next start. m_nextTrack is reported as True only in annealing
    ''' mode, without touching m_abort, so StartSASolver can tell a track change from a real abort.
    ''' </summary>
    Private Function AbortDelegate() As Boolean

        If (m_settings.UseRuntimeLimit) Then
            m_abort = m_abort OrElse (m_settings.RuntimeLimit < (DateTime.Now - m_start))
        End If

        Dim rc As Boolean
        If (m_nextTrack AndAlso Me.SA_SolverButton.Checked) Then
            rc = True
        Else
            rc = m_abort
        End If

        Return rc

    End Function
    ''' <summary>
    ''' m_delegate is cleared first, so every failure leaves it Nothing and callers only need to
    ''' test for that. The phenotype is the owner's Output parameter. Input ids that are missing or
    ''' that name anything other than a number slider or a gene list are skipped. If no gene
    ''' remains, the attempt fails.
    ''' </summary>
    Private Sub CreateFitnessDelegate()

        m_delegate = Nothing

        Dim doc As GH_Document = m_owner.OnPingDocument
        If (doc Is Nothing) Then
            Exit Sub
        End If

        Dim target As IGH_Param = doc.FindParameter(m_owner.Output)
        If (target Is Nothing) Then
            Grasshopper.Tracing.Assert(New Guid("{8F18B8C3-E29A-4a87-AB52-57859986BC25}"), "Phenotype parameter could not be found")
            Exit Sub
        End If

        m_delegate = New GalapagosFitnessDelegate
        m_delegate.PhenoType = target
        For Each id As Guid In Me.m_owner.Inputs
            Dim gene As IGH_DocumentObject = doc.FindObject(id, True)
            If (gene IsNot Nothing) Then
                Dim sld As GH_NumberSlider = TryCast(gene, GH_NumberSlider)
                If (sld IsNot Nothing) Then
                    m_delegate.AddGene(sld)
                Else
                    Dim list As GalapagosGeneListObject = TryCast(gene, GalapagosGeneListObject)
                    If (list IsNot Nothing) Then
                        m_delegate.AddGene(list)
                    End If
                End If
            End If
        Next

        If (m_delegate.GenoType.Count = 0) Then
            Grasshopper.Tracing.Assert(New Guid("{8F18B8C3-E29A-4a87-AB52-57859986BC25}"), "Insufficient input genes could be found")
            m_delegate = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Raised for each evaluated genome. The temperature and the SA list are updated on every call,
    ''' and only for the annealing solver. The remaining work runs at most once per half second:
    ''' events at 0, 0.2 and 0.6 seconds refresh at 0 and 0.6, and the 0.2 event is skipped even if
    ''' it improved.
    ''' </summary>
    Private Sub GenomeSolved(ByVal sender As Object, ByVal e As GP_GenomeSolvedEventArgs)

        If ((e.Solver IsNot Nothing) AndAlso (m_SA_Temperature IsNot Nothing)) Then
            Dim solver As Annealing.GP_Solver = TryCast(e.Solver, Annealing.GP_Solver)
            If (solver IsNot Nothing) Then
                m_SA_Temperature.Temperature = solver.CurrentTemperature
            End If
        End If

        If ((e.Solver IsNot Nothing) AndAlso (m_SA_GenomeList IsNot Nothing)) Then
            If (TypeOf e.Solver Is Annealing.GP_Solver) Then
                m_SA_GenomeList.AddGenome(e.Genome)
            End If
        End If

        Dim time As System.DateTime = System.DateTime.Now
        If ((Not m_nextRefresh.HasValue) OrElse (Date.Compare(time, m_nextRefresh.Value) >= 0)) Then
            m_nextRefresh = time.AddSeconds(0.5)

            If ((e.Solver IsNot Nothing) AndAlso (m_SA_TrackDisplay IsNot Nothing)) Then
                m_SA_TrackDisplay.Invalidate()
            End If

            Select Case m_displayMode
                Case DisplayUpdateMode.Always
                    RhinoView.EnableDrawing = True

                ' Drawing is enabled just long enough to redraw the active Rhino document and is
                ' then disabled again. Only genomes that beat the best mapped fitness so far
                ' become visible.
                Case DisplayUpdateMode.Improvement
                    If (m_fitness < e.MappedFitness) Then
                        m_fitness = e.MappedFitness
                        RhinoView.EnableDrawing = True
                        Grasshopper.Instances.ActiveRhinoDoc?.Views.Redraw()
                        RhinoView.EnableDrawing = False
                    End If

                Case DisplayUpdateMode.Never
                    RhinoView.EnableDrawing = False
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Stays Nothing until the first solved genome, so the first event always refreshes.
    ''' </summary>
    Private m_nextRefresh As Nullable(Of Date)

    ''' <summary>
    ''' The one-millisecond await yields so the form can repaint in solver mode before the work
    ''' starts. The run state is then reset. If the delegate cannot be built, Exit Sub still passes
    ''' through Finally, which restores editor mode.
    ''' </summary>
    Private Async Sub StartGASolver(ByVal adam As GP_Genome, ByVal deviation As Double)

        ' Just a little delay to let the UI refresh properly
        Await Task.Delay(1)

        m_fitness = Double.MinValue
        m_nextTrack = False
        m_mutate = 0.0
        m_running = True
        m_abort = False
        m_start = Date.Now

        Me.txtRecord.Text = "Evolutionary Solver started..."
        Try
            ' Set up solver and auxiliary data structures
            Me.CreateEvolutionUI()
            Me.m_GA_Species.Clear()
            Me.m_GA_GenomeMap.Clear()
            Me.m_GA_GenomeList.Clear()
            Me.m_GA_GenomeGraph.Clear()
            Me.m_GA_Species.SetSelection(-1)
            Me.m_GA_GenomeList.SelectedIndex = -1
            Me.m_GA_GenomeGraph.SelectedIndex = -1

            Me.CreateFitnessDelegate()
            If (m_delegate Is Nothing) Then
                Exit Sub
            End If

            ' The seed genome takes the starting genome's normalised values only when the gene
            ' counts match; otherwise the start genome is ignored. The founder count is initial
            ' size times boost, so 50 and 2 give 100 genomes.
            Dim gm As GP_Genome = m_delegate.CreateGenome()
            If (adam IsNot Nothing) Then
                If (gm.Count = adam.Count) Then
                    For i As Integer = 0 To gm.Count - 1
                        gm(i).NormalisedValue = adam(i).NormalisedValue
                    Next
                End If
            End If
            Dim species As New GP_Species
            species.CreateFounderPopulation(gm, m_settings.GA_InitialSize * m_settings.GA_InitialBoost, deviation)

            ' The founder population is evaluated with GenomeSolved attached to it, then detached.
            ' After that, the solver object raises the event for later generations.
            AddHandler species.Populations.MostRecent.GenomeSolved, AddressOf Me.GenomeSolved
            Await species.Populations.MostRecent.ComputeFitness(AddressOf m_delegate.ComputeFitness, AddressOf AbortDelegate, m_settings)
            RemoveHandler species.Populations.MostRecent.GenomeSolved, AddressOf Me.GenomeSolved

            Dim solver As New Evolution.GP_Solver
            AddHandler solver.GenomeSolved, AddressOf Me.GenomeSolved
            solver.Species = species
            solver.Settings = New GP_SolverSettings(m_settings)
            solver.FitnessDelegate = AddressOf m_delegate.ComputeFitness
            solver.AbortDelegate = AddressOf AbortDelegate

            Dim population As GP_Population = species.Populations.MostRecent
            Dim statistics As New List(Of IGP_FitnessStatistics)
            ' The chart is given the statistics list before any entry exists. Each generation then
            ' adds one entry to the same list and invalidates the chart.
            Me.m_GA_Species.SetStatistics(statistics)
            Me.m_GA_Species.SetSelection(0)
            Dim sel As GP_SolverInstruction
            ' Exits when Stop has been pressed, when the form is closing (which disables Stop) or
            ' when AbortDelegate has latched m_abort.
            Do While True
                If (Not Me.SolverStop.Enabled) Then
                    m_abort = True
                End If
                If (m_abort) Then
                    Exit Do
                Else

                    population = species.Populations.MostRecent
                    statistics.Add(population.FitnessStatistics)

                    ' If the SpeciesStatistics Control is currently showing the latest generation
                    ' we will continue to show the latest generation.....
                    If ((Me.m_GA_Species.SelectedIndex0 = Me.m_GA_Species.SelectedIndex1) AndAlso _
                        (Me.m_GA_Species.SelectedIndex0 = statistics.Count - 2)) Then
                        Me.m_GA_Species.SetSelection(statistics.Count - 1)
                        Me.m_GA_Species.PanOffset = Integer.MinValue
                    End If
                    Me.m_GA_Species.Invalidate()

                    ' The pending mutation is consumed before Evolve, so button clicks made during
                    ' this generation apply to the next one.
                    Dim mutation As Double = m_mutate
                    m_mutate = 0.0
                    sel = Await solver.Evolve(mutation)
                    ' Any instruction other than Continue ends the run. The final population's
                    ' statistics are appended first, so the chart includes the last generation.
                    If (sel = GP_SolverInstruction.[Continue]) Then
                        Continue Do
                    Else
                        population = species.Populations.MostRecent
                        statistics.Add(population.FitnessStatistics)
                        Exit Do
                    End If
                End If
            Loop

            ' Set up the fittest Genome
            Dim fittest As GP_Genome = solver.Species.FittestGenome
            If (fittest IsNot Nothing) Then
                Me.m_delegate.ComputeFitness(fittest)
            End If

            RemoveHandler solver.GenomeSolved, AddressOf Me.GenomeSolved
            Me.txtRecord.Text = solver.Species.CreateDescription

        Catch ex As Exception
            Grasshopper.Tracing.Assert(New Guid("{0D406C2A-DE2E-4a93-B943-AD91EB24C73E}"), ex.Message)
            Return
        Finally
            Me.EnableEditorMode()
            m_running = False
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same setup as StartGASolver. In addition, the temperature display starts at
    ''' SA_InitialEnergy and the track display is bound to the solver's History.
    ''' </summary>
    Private Async Sub StartSASolver(ByVal adam As GP_Genome)

        ' Just a little delay to let the UI refresh properly
        Await Task.Delay(1)

        m_fitness = Double.MinValue
        m_nextTrack = False
        m_running = True
        m_abort = False
        m_start = Date.Now

        Me.txtRecord.Text = "Simulated Annealing Solver started..."
        Try
            ' Set up solver and auxiliary data structures

            Me.CreateAnnealingUI()
            Me.m_SA_GenomeList.Clear()
            Me.m_SA_Temperature.Temperature = m_settings.SA_InitialEnergy

            Me.CreateFitnessDelegate()
            If (m_delegate Is Nothing) Then
                Exit Sub
            End If

            Dim solver As New Annealing.GP_Solver
            AddHandler solver.GenomeSolved, AddressOf Me.GenomeSolved
            solver.Settings = New GP_SolverSettings(m_settings)
            solver.FitnessDelegate = AddressOf m_delegate.ComputeFitness
            solver.AbortDelegate = AddressOf AbortDelegate
            Me.m_SA_TrackDisplay.History = solver.History
            ' The seed is copied from the starting genome only when gene counts match. It is used
            ' for the first track only, because gm is set to Nothing after each Anneal call.
            Dim gm As GP_Genome = m_delegate.CreateGenome()
            If (adam IsNot Nothing) Then
                If (gm.Count = adam.Count) Then
                    For i As Integer = 0 To gm.Count - 1
                        gm(i).NormalisedValue = adam(i).NormalisedValue
                    Next
                End If
            End If

            Do While True

                If (Not Me.SolverStop.Enabled) Then
                    m_abort = True
                End If

                If (m_abort) Then
                    Exit Do
                Else

                    ' Each track starts with an empty list and a reset best fitness, so
                    ' Improvement mode redraws the first genome of every new track.
                    Me.m_SA_GenomeList.Clear()
                    Me.m_fitness = Double.MinValue
                    Me.m_nextTrack = False

                    Dim sel As GP_SolverInstruction = Await solver.Anneal(gm)
                    ' Cleared here so the AbortDelegate call below, and later polling, no longer
                    ' report the track change as an abort.
                    m_nextTrack = False
                    gm = Nothing

                    Select Case sel
                        Case GP_SolverInstruction.[Continue]
                            Continue Do

                        ' After a next-track request, AbortDelegate now returns only m_abort. A
                        ' real stop or time-out therefore exits, and otherwise the Select falls
                        ' through and the loop starts a new track.
                        Case GP_SolverInstruction.Abort
                            If (AbortDelegate()) Then
                                Exit Do
                            End If

                        Case Else
                            Exit Do

                    End Select

                End If
            Loop

            ' Set up the fittest Genome
            Dim fittest As GP_Genome = solver.History.FittestGenome
            If (fittest IsNot Nothing) Then
                Me.m_delegate.ComputeFitness(fittest)
            End If
            RemoveHandler solver.GenomeSolved, AddressOf Me.GenomeSolved

        Catch ex As Exception
            Grasshopper.Tracing.Assert(New Guid("{5F86FB94-A603-4011-AF75-F312A9CC02CC}"), ex.Message)
            Return
        Finally
            Me.EnableEditorMode()
            m_running = False
        End Try

    End Sub

    ''' <summary>
    ''' m_owner is set only by SetOwner. CreateFitnessDelegate and the Stop handler reach the
    ''' Grasshopper document through it. m_delegate is rebuilt at every start and reinstate.
    ''' </summary>
    Private m_owner As GalapagosObject
    Private m_running As Boolean = False
    Private m_delegate As GalapagosFitnessDelegate

#End Region

#Region " Underlying Infrastructure "

    ''' <summary>
    ''' These exist only between the matching Create*UI call and the next ClearSolverSpecificUI. The
    ''' GA set and the SA set are never alive together.
    ''' </summary>
    Private m_GA_GenomeMap As GP_GenomeMap
    Private m_GA_GenomeGraph As GP_GenomeGraph
    Private m_GA_GenomeList As GP_GenomeList
    Private m_GA_Species As GP_SpeciesStatistics

    Private m_SA_Temperature As GP_TemperatureStatistics
    Private m_SA_GenomeList As GP_GenomeList
    Private m_SA_TrackDisplay As GP_AnnealingTrackDisplay


#End Region

End Class
