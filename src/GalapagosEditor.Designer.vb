<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GalapagosEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim splitOptions As System.Windows.Forms.SplitContainer
        Dim sets As Galapagos.Solvers.GP_SolverSettings = New Galapagos.Solvers.GP_SolverSettings
        Me.SolverSettings = New GalapagosComponents.Galapagos_NumericSettingsUI
        Me.BrowserPanel = New System.Windows.Forms.Panel
        Me.BlogBrowser = New System.Windows.Forms.WebBrowser
        Me.FeedbackTable = New System.Windows.Forms.TableLayoutPanel
        Me.GenomeListContainer = New System.Windows.Forms.Panel
        Me.tlbDisplaySettings = New System.Windows.Forms.ToolStrip
        Me.DisplayLabel = New System.Windows.Forms.ToolStripLabel
        Me.Display100Button = New System.Windows.Forms.ToolStripButton
        Me.Display50Button = New System.Windows.Forms.ToolStripButton
        Me.Display25Button = New System.Windows.Forms.ToolStripButton
        Me.Display10Button = New System.Windows.Forms.ToolStripButton
        Me.ReinstateButton = New System.Windows.Forms.ToolStripButton
        Me.GA_Separator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MutateButton = New System.Windows.Forms.ToolStripButton
        Me.NextTrackButton = New System.Windows.Forms.ToolStripButton
        Me.tlbSolverControls = New System.Windows.Forms.ToolStrip
        Me.GA_SolverButton = New System.Windows.Forms.ToolStripButton
        Me.SA_SolverButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.StartSolver = New System.Windows.Forms.ToolStripSplitButton
        Me.mnuStartFromSlider = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStartFromGenome = New System.Windows.Forms.ToolStripMenuItem
        Me.SolverStop = New System.Windows.Forms.ToolStripButton
        Me.btnAbout = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DisplayNone = New System.Windows.Forms.ToolStripButton
        Me.DisplayImprovement = New System.Windows.Forms.ToolStripButton
        Me.DisplayAll = New System.Windows.Forms.ToolStripButton
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.DialogOK = New System.Windows.Forms.Button
        Me.DialogCancel = New System.Windows.Forms.Button
        Me.tabPages = New System.Windows.Forms.TabControl
        Me.tabOptions = New System.Windows.Forms.TabPage
        Me.tabSolvers = New System.Windows.Forms.TabPage
        Me.tblSolverLayout = New System.Windows.Forms.TableLayoutPanel
        Me.tabRecord = New System.Windows.Forms.TabPage
        Me.txtRecord = New System.Windows.Forms.TextBox
        splitOptions = New System.Windows.Forms.SplitContainer
        CType(splitOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        splitOptions.Panel1.SuspendLayout()
        splitOptions.Panel2.SuspendLayout()
        splitOptions.SuspendLayout()
        Me.BrowserPanel.SuspendLayout()
        Me.FeedbackTable.SuspendLayout()
        Me.tlbDisplaySettings.SuspendLayout()
        Me.tlbSolverControls.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.tabPages.SuspendLayout()
        Me.tabOptions.SuspendLayout()
        Me.tabSolvers.SuspendLayout()
        Me.tblSolverLayout.SuspendLayout()
        Me.tabRecord.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitOptions
        '
        splitOptions.Dock = System.Windows.Forms.DockStyle.Fill
        splitOptions.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        splitOptions.Location = New System.Drawing.Point(3, 3)
        splitOptions.Margin = New System.Windows.Forms.Padding(0)
        splitOptions.Name = "splitOptions"
        '
        'splitOptions.Panel1
        '
        splitOptions.Panel1.Controls.Add(Me.SolverSettings)
        splitOptions.Panel1MinSize = Grasshopper.Global_Proc.UiAdjust(100)
        '
        'splitOptions.Panel2
        '
        splitOptions.Panel2.Controls.Add(Me.BrowserPanel)
        splitOptions.Panel2MinSize = Grasshopper.Global_Proc.UiAdjust(100)
        splitOptions.Size = New System.Drawing.Size(684, 505)
        splitOptions.SplitterDistance = Grasshopper.Global_Proc.UiAdjust(265)
        splitOptions.TabIndex = 0
        '
        'SolverSettings
        '
        Me.SolverSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SolverSettings.Location = New System.Drawing.Point(0, 0)
        Me.SolverSettings.Name = "SolverSettings"
        Me.SolverSettings.Size = New System.Drawing.Size(265, 505)
        sets.GA_FruitlessLimit = 50
        sets.GA_InbreedingFactor = 75
        sets.GA_InitialBoost = 1
        sets.GA_InitialSize = 50
        sets.GA_MaintainPercentage = 5
        sets.GA_MinimumSize = 20
        sets.RuntimeLimit = System.TimeSpan.Parse("12:00:00")
        sets.SA_DriftRate = 25
        sets.SA_EnergyDecay = 0.01
        sets.SA_InitialEnergy = 100
        sets.Solver = Galapagos.Solvers.GP_SolverType.GeneticAlgorithm_Smooth
        sets.Target = Double.PositiveInfinity
        sets.Threshold = Double.NaN
        sets.UseRuntimeLimit = False
        Me.SolverSettings.Solversettings = sets
        Me.SolverSettings.TabIndex = 0
        '
        'BrowserPanel
        '
        Me.BrowserPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BrowserPanel.Controls.Add(Me.BlogBrowser)
        Me.BrowserPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrowserPanel.Location = New System.Drawing.Point(0, 0)
        Me.BrowserPanel.Name = "BrowserPanel"
        Me.BrowserPanel.Size = New System.Drawing.Size(415, 505)
        Me.BrowserPanel.TabIndex = 0
        '
        'BlogBrowser
        '
        Me.BlogBrowser.AllowNavigation = False
        Me.BlogBrowser.AllowWebBrowserDrop = False
        Me.BlogBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlogBrowser.Location = New System.Drawing.Point(0, 0)
        Me.BlogBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.BlogBrowser.Name = "BlogBrowser"
        Me.BlogBrowser.Size = New System.Drawing.Size(411, 501)
        Me.BlogBrowser.TabIndex = 0
        Me.BlogBrowser.WebBrowserShortcutsEnabled = False
        '
        'FeedbackTable
        '
        Me.FeedbackTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.FeedbackTable.ColumnCount = 3
        Me.FeedbackTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.FeedbackTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.FeedbackTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.FeedbackTable.Controls.Add(Me.GenomeListContainer, 2, 2)
        Me.FeedbackTable.Controls.Add(Me.tlbDisplaySettings, 0, 1)
        Me.FeedbackTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FeedbackTable.Location = New System.Drawing.Point(3, 35)
        Me.FeedbackTable.Name = "FeedbackTable"
        Me.FeedbackTable.RowCount = 3
        Me.FeedbackTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FeedbackTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.FeedbackTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FeedbackTable.Size = New System.Drawing.Size(678, 467)
        Me.FeedbackTable.TabIndex = 1
        '
        'GenomeListContainer
        '
        Me.GenomeListContainer.AutoScroll = True
        Me.GenomeListContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GenomeListContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GenomeListContainer.Location = New System.Drawing.Point(451, 250)
        Me.GenomeListContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.GenomeListContainer.Name = "GenomeListContainer"
        Me.GenomeListContainer.Size = New System.Drawing.Size(226, 216)
        Me.GenomeListContainer.TabIndex = 19
        '
        'tlbDisplaySettings
        '
        Me.FeedbackTable.SetColumnSpan(Me.tlbDisplaySettings, 3)
        Me.tlbDisplaySettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlbDisplaySettings.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbDisplaySettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisplayLabel, Me.Display100Button, Me.Display50Button, Me.Display25Button, Me.Display10Button, Me.ReinstateButton, Me.GA_Separator1, Me.MutateButton, Me.NextTrackButton})
        Me.tlbDisplaySettings.Location = New System.Drawing.Point(1, 217)
        Me.tlbDisplaySettings.Name = "tlbDisplaySettings"
        Me.tlbDisplaySettings.Size = New System.Drawing.Size(676, 32)
        Me.tlbDisplaySettings.TabIndex = 21
        Me.tlbDisplaySettings.Text = "Display Options"
        '
        'DisplayLabel
        '
        Me.DisplayLabel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DisplayLabel.Name = "DisplayLabel"
        Me.DisplayLabel.Size = New System.Drawing.Size(45, 29)
        Me.DisplayLabel.Text = "Display"
        '
        'Display100Button
        '
        Me.Display100Button.Checked = True
        Me.Display100Button.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Display100Button.Image = My.Resources.Resources.GenomeDisplay_100
        Me.Display100Button.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Display100Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Display100Button.Name = "Display100Button"
        Me.Display100Button.Size = New System.Drawing.Size(28, 29)
        Me.Display100Button.ToolTipText = "Display All Genomes"
        '
        'Display50Button
        '
        Me.Display50Button.Image = My.Resources.Resources.GenomeDisplay_50
        Me.Display50Button.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Display50Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Display50Button.Margin = New System.Windows.Forms.Padding(1, 1, 0, 2)
        Me.Display50Button.Name = "Display50Button"
        Me.Display50Button.Size = New System.Drawing.Size(28, 29)
        Me.Display50Button.ToolTipText = "Display the top 50% of Genomes"
        '
        'Display25Button
        '
        Me.Display25Button.Image = My.Resources.Resources.GenomeDisplay_25
        Me.Display25Button.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Display25Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Display25Button.Margin = New System.Windows.Forms.Padding(1, 1, 0, 2)
        Me.Display25Button.Name = "Display25Button"
        Me.Display25Button.Size = New System.Drawing.Size(28, 29)
        Me.Display25Button.ToolTipText = "Display the top 25% of Genomes"
        '
        'Display10Button
        '
        Me.Display10Button.Image = My.Resources.Resources.GenomeDisplay_10
        Me.Display10Button.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Display10Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Display10Button.Margin = New System.Windows.Forms.Padding(1, 1, 0, 2)
        Me.Display10Button.Name = "Display10Button"
        Me.Display10Button.Size = New System.Drawing.Size(28, 29)
        Me.Display10Button.ToolTipText = "Display the top 10% of Genomes"
        '
        'ReinstateButton
        '
        Me.ReinstateButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ReinstateButton.Image = My.Resources.Resources.ReinstateGenome
        Me.ReinstateButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ReinstateButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ReinstateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReinstateButton.Name = "ReinstateButton"
        Me.ReinstateButton.Size = New System.Drawing.Size(83, 29)
        Me.ReinstateButton.Text = "Reinstate"
        Me.ReinstateButton.ToolTipText = "Reinstate Selected Genome in Grasshopper"
        '
        'GA_Separator1
        '
        Me.GA_Separator1.Name = "GA_Separator1"
        Me.GA_Separator1.Size = New System.Drawing.Size(6, 32)
        '
        'MutateButton
        '
        Me.MutateButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MutateButton.Image = My.Resources.Resources.Mutate_24x24
        Me.MutateButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MutateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MutateButton.Name = "MutateButton"
        Me.MutateButton.Size = New System.Drawing.Size(28, 29)
        Me.MutateButton.ToolTipText = "Add additional mutations to the population"
        '
        'NextTrackButton
        '
        Me.NextTrackButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NextTrackButton.Image = My.Resources.Resources.NextTrack_24x24
        Me.NextTrackButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NextTrackButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextTrackButton.Name = "NextTrackButton"
        Me.NextTrackButton.Size = New System.Drawing.Size(28, 29)
        Me.NextTrackButton.ToolTipText = "Skip to the next Annealing Track"
        '
        'tlbSolverControls
        '
        Me.tlbSolverControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlbSolverControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbSolverControls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GA_SolverButton, Me.SA_SolverButton, Me.ToolStripSeparator1, Me.StartSolver, Me.SolverStop, Me.btnAbout, Me.ToolStripSeparator2, Me.DisplayNone, Me.DisplayImprovement, Me.DisplayAll})
        Me.tlbSolverControls.Location = New System.Drawing.Point(0, 0)
        Me.tlbSolverControls.Name = "tlbSolverControls"
        Me.tlbSolverControls.Size = New System.Drawing.Size(684, 32)
        Me.tlbSolverControls.TabIndex = 0
        Me.tlbSolverControls.Text = "SolverTools"
        '
        'GA_SolverButton
        '
        Me.GA_SolverButton.Checked = True
        Me.GA_SolverButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GA_SolverButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GA_SolverButton.Image = My.Resources.Resources.GA_Solver
        Me.GA_SolverButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.GA_SolverButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GA_SolverButton.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.GA_SolverButton.Name = "GA_SolverButton"
        Me.GA_SolverButton.Size = New System.Drawing.Size(28, 29)
        Me.GA_SolverButton.Text = "Evolutionary Solver"
        Me.GA_SolverButton.ToolTipText = "Use the Evolutionary Solver"
        '
        'SA_SolverButton
        '
        Me.SA_SolverButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SA_SolverButton.Image = My.Resources.Resources.SA_Solver
        Me.SA_SolverButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SA_SolverButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SA_SolverButton.Name = "SA_SolverButton"
        Me.SA_SolverButton.Size = New System.Drawing.Size(28, 29)
        Me.SA_SolverButton.Text = "Annealing Solver"
        Me.SA_SolverButton.ToolTipText = "Use the Simulated Annealing Solver"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'StartSolver
        '
        Me.StartSolver.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStartFromSlider, Me.mnuStartFromGenome})
        Me.StartSolver.Image = My.Resources.Resources.StartSolver
        Me.StartSolver.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StartSolver.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StartSolver.Name = "StartSolver"
        Me.StartSolver.Size = New System.Drawing.Size(106, 29)
        Me.StartSolver.Text = "Start Solver"
        '
        'mnuStartFromSlider
        '
        Me.mnuStartFromSlider.Image = My.Resources.Resources.StartFromSliders
        Me.mnuStartFromSlider.Name = "mnuStartFromSlider"
        Me.mnuStartFromSlider.Size = New System.Drawing.Size(224, 22)
        Me.mnuStartFromSlider.Text = "Start From Slider Setup"
        Me.mnuStartFromSlider.ToolTipText = "Start the solver based on the current slider values"
        '
        'mnuStartFromGenome
        '
        Me.mnuStartFromGenome.Image = My.Resources.Resources.StartFromGenome
        Me.mnuStartFromGenome.Name = "mnuStartFromGenome"
        Me.mnuStartFromGenome.Size = New System.Drawing.Size(224, 22)
        Me.mnuStartFromGenome.Text = "Start From Selected Genome"
        Me.mnuStartFromGenome.ToolTipText = "Start the solver based on the current Genome"
        '
        'SolverStop
        '
        Me.SolverStop.Image = My.Resources.Resources.StopSolver
        Me.SolverStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SolverStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SolverStop.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.SolverStop.Name = "SolverStop"
        Me.SolverStop.Size = New System.Drawing.Size(94, 29)
        Me.SolverStop.Text = "Stop Solver"
        '
        'btnAbout
        '
        Me.btnAbout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAbout.Image = My.Resources.Resources.AboutGalapagos
        Me.btnAbout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(28, 29)
        Me.btnAbout.Text = "About..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 32)
        '
        'DisplayNone
        '
        Me.DisplayNone.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DisplayNone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DisplayNone.Image = My.Resources.Resources.Speed02
        Me.DisplayNone.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DisplayNone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DisplayNone.Name = "DisplayNone"
        Me.DisplayNone.Size = New System.Drawing.Size(28, 29)
        Me.DisplayNone.Text = "Preview Off"
        Me.DisplayNone.ToolTipText = "Do not display any genomes in the Rhino viewport"
        '
        'DisplayImprovement
        '
        Me.DisplayImprovement.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DisplayImprovement.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DisplayImprovement.Image = My.Resources.Resources.Speed01
        Me.DisplayImprovement.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DisplayImprovement.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DisplayImprovement.Name = "DisplayImprovement"
        Me.DisplayImprovement.Size = New System.Drawing.Size(28, 29)
        Me.DisplayImprovement.Text = "Preview Best Genomes"
        Me.DisplayImprovement.ToolTipText = "Only display better genomes in the Rhino viewport"
        '
        'DisplayAll
        '
        Me.DisplayAll.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.DisplayAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DisplayAll.Image = My.Resources.Resources.Speed00
        Me.DisplayAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DisplayAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DisplayAll.Name = "DisplayAll"
        Me.DisplayAll.Size = New System.Drawing.Size(28, 29)
        Me.DisplayAll.Text = "Preview All Genomes"
        Me.DisplayAll.ToolTipText = "Display all genomes in the Rhino viewport"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.DialogOK)
        Me.pnlButtons.Controls.Add(Me.DialogCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(3, 540)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.pnlButtons.Size = New System.Drawing.Size(698, 32)
        Me.pnlButtons.TabIndex = 0
        '
        'DialogOK
        '
        Me.DialogOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.DialogOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.DialogOK.Location = New System.Drawing.Point(538, 8)
        Me.DialogOK.Name = "DialogOK"
        Me.DialogOK.Size = New System.Drawing.Size(80, 24)
        Me.DialogOK.TabIndex = 1
        Me.DialogOK.Text = "OK"
        Me.DialogOK.UseVisualStyleBackColor = True
        '
        'DialogCancel
        '
        Me.DialogCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.DialogCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.DialogCancel.Location = New System.Drawing.Point(618, 8)
        Me.DialogCancel.Name = "DialogCancel"
        Me.DialogCancel.Size = New System.Drawing.Size(80, 24)
        Me.DialogCancel.TabIndex = 0
        Me.DialogCancel.Text = "Cancel"
        Me.DialogCancel.UseVisualStyleBackColor = True
        '
        'tabPages
        '
        Me.tabPages.Controls.Add(Me.tabOptions)
        Me.tabPages.Controls.Add(Me.tabSolvers)
        Me.tabPages.Controls.Add(Me.tabRecord)
        Me.tabPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPages.Location = New System.Drawing.Point(3, 3)
        Me.tabPages.Name = "tabPages"
        Me.tabPages.SelectedIndex = 0
        Me.tabPages.Size = New System.Drawing.Size(698, 537)
        Me.tabPages.TabIndex = 3
        '
        'tabOptions
        '
        Me.tabOptions.BackColor = System.Drawing.SystemColors.Control
        Me.tabOptions.Controls.Add(splitOptions)
        Me.tabOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOptions.Size = New System.Drawing.Size(690, 511)
        Me.tabOptions.TabIndex = 0
        Me.tabOptions.Text = "Options"
        '
        'tabSolvers
        '
        Me.tabSolvers.BackColor = System.Drawing.SystemColors.Control
        Me.tabSolvers.Controls.Add(Me.tblSolverLayout)
        Me.tabSolvers.Location = New System.Drawing.Point(4, 22)
        Me.tabSolvers.Name = "tabSolvers"
        Me.tabSolvers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSolvers.Size = New System.Drawing.Size(690, 511)
        Me.tabSolvers.TabIndex = 1
        Me.tabSolvers.Text = "Solvers"
        '
        'tblSolverLayout
        '
        Me.tblSolverLayout.ColumnCount = 1
        Me.tblSolverLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSolverLayout.Controls.Add(Me.tlbSolverControls, 0, 0)
        Me.tblSolverLayout.Controls.Add(Me.FeedbackTable, 0, 1)
        Me.tblSolverLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSolverLayout.Location = New System.Drawing.Point(3, 3)
        Me.tblSolverLayout.Name = "tblSolverLayout"
        Me.tblSolverLayout.RowCount = 2
        Me.tblSolverLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblSolverLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSolverLayout.Size = New System.Drawing.Size(684, 505)
        Me.tblSolverLayout.TabIndex = 0
        '
        'tabRecord
        '
        Me.tabRecord.BackColor = System.Drawing.SystemColors.Control
        Me.tabRecord.Controls.Add(Me.txtRecord)
        Me.tabRecord.Location = New System.Drawing.Point(4, 22)
        Me.tabRecord.Name = "tabRecord"
        Me.tabRecord.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRecord.Size = New System.Drawing.Size(690, 511)
        Me.tabRecord.TabIndex = 2
        Me.tabRecord.Text = "Record"
        '
        'txtRecord
        '
        Me.txtRecord.BackColor = System.Drawing.SystemColors.Window
        Me.txtRecord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRecord.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecord.Location = New System.Drawing.Point(3, 3)
        Me.txtRecord.Multiline = True
        Me.txtRecord.Name = "txtRecord"
        Me.txtRecord.ReadOnly = True
        Me.txtRecord.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRecord.Size = New System.Drawing.Size(684, 505)
        Me.txtRecord.TabIndex = 0
        Me.txtRecord.Text = "Galapagos Species Record"
        '
        'GalapagosEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 575)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabPages)
        Me.Controls.Add(Me.pnlButtons)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(450, 250)
        Me.Name = "GalapagosEditor"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Galapagos Editor"
        splitOptions.Panel1.ResumeLayout(False)
        splitOptions.Panel2.ResumeLayout(False)
        CType(splitOptions, System.ComponentModel.ISupportInitialize).EndInit()
        splitOptions.ResumeLayout(False)
        Me.BrowserPanel.ResumeLayout(False)
        Me.FeedbackTable.ResumeLayout(False)
        Me.FeedbackTable.PerformLayout()
        Me.tlbDisplaySettings.ResumeLayout(False)
        Me.tlbDisplaySettings.PerformLayout()
        Me.tlbSolverControls.ResumeLayout(False)
        Me.tlbSolverControls.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.tabPages.ResumeLayout(False)
        Me.tabOptions.ResumeLayout(False)
        Me.tabSolvers.ResumeLayout(False)
        Me.tblSolverLayout.ResumeLayout(False)
        Me.tblSolverLayout.PerformLayout()
        Me.tabRecord.ResumeLayout(False)
        Me.tabRecord.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents DialogOK As System.Windows.Forms.Button
    Friend WithEvents DialogCancel As System.Windows.Forms.Button
    Friend WithEvents tabPages As System.Windows.Forms.TabControl
    Friend WithEvents tabOptions As System.Windows.Forms.TabPage
    Friend WithEvents tabSolvers As System.Windows.Forms.TabPage
    Friend WithEvents tblSolverLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlbSolverControls As System.Windows.Forms.ToolStrip
    Friend WithEvents SolverStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabRecord As System.Windows.Forms.TabPage
    Friend WithEvents txtRecord As System.Windows.Forms.TextBox
    Friend WithEvents GenomeListContainer As System.Windows.Forms.Panel
    Friend WithEvents tlbDisplaySettings As System.Windows.Forms.ToolStrip
    Friend WithEvents Display100Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents Display50Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents Display25Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents Display10Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReinstateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SolverSettings As GalapagosComponents.Galapagos_NumericSettingsUI
    Friend WithEvents StartSolver As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuStartFromSlider As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStartFromGenome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents DisplayNone As System.Windows.Forms.ToolStripButton
    Friend WithEvents DisplayImprovement As System.Windows.Forms.ToolStripButton
    Friend WithEvents GA_SolverButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SA_SolverButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BrowserPanel As System.Windows.Forms.Panel
    Friend WithEvents BlogBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents FeedbackTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DisplayLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents GA_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MutateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NextTrackButton As System.Windows.Forms.ToolStripButton

End Class
