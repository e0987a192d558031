<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiLoadConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSaveConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiInputOutput = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiExit = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPlotType = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiCoordinates = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiDomain = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiLegend = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiLevels = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiView = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiTitle = New System.Windows.Forms.ToolStripMenuItem
        Me.ActionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiCreate = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiOutput = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiOpenInGoogleEarth = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UsersGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegistrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FeedbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbLoadConfiguration = New System.Windows.Forms.ToolStripButton
        Me.tsbSaveConfiguration = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbInputOutput = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPlotType = New System.Windows.Forms.ToolStripButton
        Me.tsbCoordinates = New System.Windows.Forms.ToolStripButton
        Me.tsbDomain = New System.Windows.Forms.ToolStripButton
        Me.tsbLegend = New System.Windows.Forms.ToolStripButton
        Me.tsbOptions = New System.Windows.Forms.ToolStripButton
        Me.tsbLevels = New System.Windows.Forms.ToolStripButton
        Me.tsbView = New System.Windows.Forms.ToolStripButton
        Me.tsbTitle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCreate = New System.Windows.Forms.ToolStripButton
        Me.tsbOutput = New System.Windows.Forms.ToolStripButton
        Me.tsbOpenInGoogleEarth = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbExit = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.pgbProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.tm = New System.Windows.Forms.Timer(Me.components)
        Me.rtfInputSummary = New System.Windows.Forms.RichTextBox
        Me.picWM = New System.Windows.Forms.PictureBox
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.picWM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ActionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(794, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiLoadConfiguration, Me.tsmiSaveConfiguration, Me.ToolStripSeparator1, Me.tsmiInputOutput, Me.ToolStripSeparator2, Me.tsmiExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'tsmiLoadConfiguration
        '
        Me.tsmiLoadConfiguration.Image = CType(resources.GetObject("tsmiLoadConfiguration.Image"), System.Drawing.Image)
        Me.tsmiLoadConfiguration.Name = "tsmiLoadConfiguration"
        Me.tsmiLoadConfiguration.Size = New System.Drawing.Size(175, 22)
        Me.tsmiLoadConfiguration.Text = "Load configuration"
        '
        'tsmiSaveConfiguration
        '
        Me.tsmiSaveConfiguration.Image = CType(resources.GetObject("tsmiSaveConfiguration.Image"), System.Drawing.Image)
        Me.tsmiSaveConfiguration.Name = "tsmiSaveConfiguration"
        Me.tsmiSaveConfiguration.Size = New System.Drawing.Size(175, 22)
        Me.tsmiSaveConfiguration.Text = "Save configuration"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(172, 6)
        '
        'tsmiInputOutput
        '
        Me.tsmiInputOutput.Image = CType(resources.GetObject("tsmiInputOutput.Image"), System.Drawing.Image)
        Me.tsmiInputOutput.Name = "tsmiInputOutput"
        Me.tsmiInputOutput.Size = New System.Drawing.Size(175, 22)
        Me.tsmiInputOutput.Text = "Input && Output"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(172, 6)
        '
        'tsmiExit
        '
        Me.tsmiExit.Image = CType(resources.GetObject("tsmiExit.Image"), System.Drawing.Image)
        Me.tsmiExit.Name = "tsmiExit"
        Me.tsmiExit.Size = New System.Drawing.Size(175, 22)
        Me.tsmiExit.Text = "Exit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPlotType, Me.tsmiCoordinates, Me.tsmiDomain, Me.tsmiLegend, Me.tsmiOptions, Me.tsmiLevels, Me.tsmiView, Me.tsmiTitle})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'tsmiPlotType
        '
        Me.tsmiPlotType.Image = CType(resources.GetObject("tsmiPlotType.Image"), System.Drawing.Image)
        Me.tsmiPlotType.Name = "tsmiPlotType"
        Me.tsmiPlotType.Size = New System.Drawing.Size(138, 22)
        Me.tsmiPlotType.Text = "Plot type"
        '
        'tsmiCoordinates
        '
        Me.tsmiCoordinates.Image = CType(resources.GetObject("tsmiCoordinates.Image"), System.Drawing.Image)
        Me.tsmiCoordinates.Name = "tsmiCoordinates"
        Me.tsmiCoordinates.Size = New System.Drawing.Size(138, 22)
        Me.tsmiCoordinates.Text = "Coordinates"
        '
        'tsmiDomain
        '
        Me.tsmiDomain.Image = CType(resources.GetObject("tsmiDomain.Image"), System.Drawing.Image)
        Me.tsmiDomain.Name = "tsmiDomain"
        Me.tsmiDomain.Size = New System.Drawing.Size(138, 22)
        Me.tsmiDomain.Text = "Domain"
        '
        'tsmiLegend
        '
        Me.tsmiLegend.Image = CType(resources.GetObject("tsmiLegend.Image"), System.Drawing.Image)
        Me.tsmiLegend.Name = "tsmiLegend"
        Me.tsmiLegend.Size = New System.Drawing.Size(138, 22)
        Me.tsmiLegend.Text = "Legend"
        '
        'tsmiOptions
        '
        Me.tsmiOptions.Image = CType(resources.GetObject("tsmiOptions.Image"), System.Drawing.Image)
        Me.tsmiOptions.Name = "tsmiOptions"
        Me.tsmiOptions.Size = New System.Drawing.Size(138, 22)
        Me.tsmiOptions.Text = "Options"
        '
        'tsmiLevels
        '
        Me.tsmiLevels.Image = CType(resources.GetObject("tsmiLevels.Image"), System.Drawing.Image)
        Me.tsmiLevels.Name = "tsmiLevels"
        Me.tsmiLevels.Size = New System.Drawing.Size(138, 22)
        Me.tsmiLevels.Text = "Levels"
        '
        'tsmiView
        '
        Me.tsmiView.Image = CType(resources.GetObject("tsmiView.Image"), System.Drawing.Image)
        Me.tsmiView.Name = "tsmiView"
        Me.tsmiView.Size = New System.Drawing.Size(138, 22)
        Me.tsmiView.Text = "View"
        '
        'tsmiTitle
        '
        Me.tsmiTitle.Image = CType(resources.GetObject("tsmiTitle.Image"), System.Drawing.Image)
        Me.tsmiTitle.Name = "tsmiTitle"
        Me.tsmiTitle.Size = New System.Drawing.Size(138, 22)
        Me.tsmiTitle.Text = "Title"
        '
        'ActionsToolStripMenuItem
        '
        Me.ActionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiCreate, Me.tsmiOutput, Me.tsmiOpenInGoogleEarth})
        Me.ActionsToolStripMenuItem.Name = "ActionsToolStripMenuItem"
        Me.ActionsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ActionsToolStripMenuItem.Text = "Actions"
        '
        'tsmiCreate
        '
        Me.tsmiCreate.Image = CType(resources.GetObject("tsmiCreate.Image"), System.Drawing.Image)
        Me.tsmiCreate.Name = "tsmiCreate"
        Me.tsmiCreate.Size = New System.Drawing.Size(187, 22)
        Me.tsmiCreate.Text = "Create"
        '
        'tsmiOutput
        '
        Me.tsmiOutput.Image = CType(resources.GetObject("tsmiOutput.Image"), System.Drawing.Image)
        Me.tsmiOutput.Name = "tsmiOutput"
        Me.tsmiOutput.Size = New System.Drawing.Size(187, 22)
        Me.tsmiOutput.Text = "Output"
        '
        'tsmiOpenInGoogleEarth
        '
        Me.tsmiOpenInGoogleEarth.Image = CType(resources.GetObject("tsmiOpenInGoogleEarth.Image"), System.Drawing.Image)
        Me.tsmiOpenInGoogleEarth.Name = "tsmiOpenInGoogleEarth"
        Me.tsmiOpenInGoogleEarth.Size = New System.Drawing.Size(187, 22)
        Me.tsmiOpenInGoogleEarth.Text = "Open in Google Earth"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsersGuideToolStripMenuItem, Me.RegistrationToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.FeedbackToolStripMenuItem, Me.WebToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'UsersGuideToolStripMenuItem
        '
        Me.UsersGuideToolStripMenuItem.Image = CType(resources.GetObject("UsersGuideToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UsersGuideToolStripMenuItem.Name = "UsersGuideToolStripMenuItem"
        Me.UsersGuideToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.UsersGuideToolStripMenuItem.Text = "User's guide"
        '
        'RegistrationToolStripMenuItem
        '
        Me.RegistrationToolStripMenuItem.Image = CType(resources.GetObject("RegistrationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RegistrationToolStripMenuItem.Name = "RegistrationToolStripMenuItem"
        Me.RegistrationToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.RegistrationToolStripMenuItem.Text = "Registration"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Image = CType(resources.GetObject("CheckForUpdatesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for updates"
        '
        'FeedbackToolStripMenuItem
        '
        Me.FeedbackToolStripMenuItem.Image = CType(resources.GetObject("FeedbackToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FeedbackToolStripMenuItem.Name = "FeedbackToolStripMenuItem"
        Me.FeedbackToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.FeedbackToolStripMenuItem.Text = "Feedback"
        '
        'WebToolStripMenuItem
        '
        Me.WebToolStripMenuItem.Image = CType(resources.GetObject("WebToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WebToolStripMenuItem.Name = "WebToolStripMenuItem"
        Me.WebToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.WebToolStripMenuItem.Text = "Web"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLoadConfiguration, Me.tsbSaveConfiguration, Me.ToolStripSeparator3, Me.tsbInputOutput, Me.ToolStripSeparator4, Me.tsbPlotType, Me.tsbCoordinates, Me.tsbDomain, Me.tsbLegend, Me.tsbOptions, Me.tsbLevels, Me.tsbView, Me.tsbTitle, Me.ToolStripSeparator5, Me.tsbCreate, Me.tsbOutput, Me.tsbOpenInGoogleEarth, Me.ToolStripSeparator6, Me.tsbExit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(794, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbLoadConfiguration
        '
        Me.tsbLoadConfiguration.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLoadConfiguration.Image = CType(resources.GetObject("tsbLoadConfiguration.Image"), System.Drawing.Image)
        Me.tsbLoadConfiguration.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLoadConfiguration.Name = "tsbLoadConfiguration"
        Me.tsbLoadConfiguration.Size = New System.Drawing.Size(23, 22)
        Me.tsbLoadConfiguration.Text = "Load configuration"
        '
        'tsbSaveConfiguration
        '
        Me.tsbSaveConfiguration.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveConfiguration.Image = CType(resources.GetObject("tsbSaveConfiguration.Image"), System.Drawing.Image)
        Me.tsbSaveConfiguration.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveConfiguration.Name = "tsbSaveConfiguration"
        Me.tsbSaveConfiguration.Size = New System.Drawing.Size(23, 22)
        Me.tsbSaveConfiguration.Text = "Save configuration"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbInputOutput
        '
        Me.tsbInputOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInputOutput.Image = CType(resources.GetObject("tsbInputOutput.Image"), System.Drawing.Image)
        Me.tsbInputOutput.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInputOutput.Name = "tsbInputOutput"
        Me.tsbInputOutput.Size = New System.Drawing.Size(23, 22)
        Me.tsbInputOutput.Text = "Input & output"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPlotType
        '
        Me.tsbPlotType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPlotType.Image = CType(resources.GetObject("tsbPlotType.Image"), System.Drawing.Image)
        Me.tsbPlotType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPlotType.Name = "tsbPlotType"
        Me.tsbPlotType.Size = New System.Drawing.Size(23, 22)
        Me.tsbPlotType.Text = "Plot type"
        '
        'tsbCoordinates
        '
        Me.tsbCoordinates.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCoordinates.Image = CType(resources.GetObject("tsbCoordinates.Image"), System.Drawing.Image)
        Me.tsbCoordinates.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCoordinates.Name = "tsbCoordinates"
        Me.tsbCoordinates.Size = New System.Drawing.Size(23, 22)
        Me.tsbCoordinates.Text = "Coordinates"
        '
        'tsbDomain
        '
        Me.tsbDomain.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDomain.Image = CType(resources.GetObject("tsbDomain.Image"), System.Drawing.Image)
        Me.tsbDomain.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDomain.Name = "tsbDomain"
        Me.tsbDomain.Size = New System.Drawing.Size(23, 22)
        Me.tsbDomain.Text = "Domain"
        '
        'tsbLegend
        '
        Me.tsbLegend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLegend.Image = CType(resources.GetObject("tsbLegend.Image"), System.Drawing.Image)
        Me.tsbLegend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLegend.Name = "tsbLegend"
        Me.tsbLegend.Size = New System.Drawing.Size(23, 22)
        Me.tsbLegend.Text = "Legend"
        '
        'tsbOptions
        '
        Me.tsbOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOptions.Image = CType(resources.GetObject("tsbOptions.Image"), System.Drawing.Image)
        Me.tsbOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOptions.Name = "tsbOptions"
        Me.tsbOptions.Size = New System.Drawing.Size(23, 22)
        Me.tsbOptions.Text = "Options"
        '
        'tsbLevels
        '
        Me.tsbLevels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLevels.Image = CType(resources.GetObject("tsbLevels.Image"), System.Drawing.Image)
        Me.tsbLevels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLevels.Name = "tsbLevels"
        Me.tsbLevels.Size = New System.Drawing.Size(23, 22)
        Me.tsbLevels.Text = "Levels"
        '
        'tsbView
        '
        Me.tsbView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbView.Image = CType(resources.GetObject("tsbView.Image"), System.Drawing.Image)
        Me.tsbView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbView.Name = "tsbView"
        Me.tsbView.Size = New System.Drawing.Size(23, 22)
        Me.tsbView.Text = "View"
        '
        'tsbTitle
        '
        Me.tsbTitle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTitle.Image = CType(resources.GetObject("tsbTitle.Image"), System.Drawing.Image)
        Me.tsbTitle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTitle.Name = "tsbTitle"
        Me.tsbTitle.Size = New System.Drawing.Size(23, 22)
        Me.tsbTitle.Text = "Title"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCreate
        '
        Me.tsbCreate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCreate.Image = CType(resources.GetObject("tsbCreate.Image"), System.Drawing.Image)
        Me.tsbCreate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCreate.Name = "tsbCreate"
        Me.tsbCreate.Size = New System.Drawing.Size(23, 22)
        Me.tsbCreate.Text = "Create"
        '
        'tsbOutput
        '
        Me.tsbOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOutput.Image = CType(resources.GetObject("tsbOutput.Image"), System.Drawing.Image)
        Me.tsbOutput.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOutput.Name = "tsbOutput"
        Me.tsbOutput.Size = New System.Drawing.Size(23, 22)
        Me.tsbOutput.Text = "Output"
        '
        'tsbOpenInGoogleEarth
        '
        Me.tsbOpenInGoogleEarth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenInGoogleEarth.Image = CType(resources.GetObject("tsbOpenInGoogleEarth.Image"), System.Drawing.Image)
        Me.tsbOpenInGoogleEarth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenInGoogleEarth.Name = "tsbOpenInGoogleEarth"
        Me.tsbOpenInGoogleEarth.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpenInGoogleEarth.Text = "Open in Google Earth"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbExit
        '
        Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
        Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExit.Name = "tsbExit"
        Me.tsbExit.Size = New System.Drawing.Size(23, 22)
        Me.tsbExit.Text = "Exit"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.pgbProgress})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 329)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(794, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(646, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "Status"
        '
        'pgbProgress
        '
        Me.pgbProgress.ForeColor = System.Drawing.Color.Lime
        Me.pgbProgress.Name = "pgbProgress"
        Me.pgbProgress.Size = New System.Drawing.Size(100, 16)
        Me.pgbProgress.Step = 1
        Me.pgbProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'tm
        '
        '
        'rtfInputSummary
        '
        Me.rtfInputSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtfInputSummary.Location = New System.Drawing.Point(0, 52)
        Me.rtfInputSummary.Name = "rtfInputSummary"
        Me.rtfInputSummary.Size = New System.Drawing.Size(794, 274)
        Me.rtfInputSummary.TabIndex = 29
        Me.rtfInputSummary.Text = ""
        '
        'picWM
        '
        Me.picWM.BackColor = System.Drawing.SystemColors.Control
        Me.picWM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picWM.Cursor = System.Windows.Forms.Cursors.Default
        Me.picWM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picWM.Image = CType(resources.GetObject("picWM.Image"), System.Drawing.Image)
        Me.picWM.Location = New System.Drawing.Point(664, 272)
        Me.picWM.Name = "picWM"
        Me.picWM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picWM.Size = New System.Drawing.Size(85, 29)
        Me.picWM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picWM.TabIndex = 30
        Me.picWM.TabStop = False
        Me.picWM.Visible = False
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(794, 351)
        Me.Controls.Add(Me.picWM)
        Me.Controls.Add(Me.rtfInputSummary)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.Text = "GEPlot"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.picWM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLoadConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSaveConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiInputOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCoordinates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlotType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDomain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLegend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLevels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCreate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOpenInGoogleEarth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UsersGuideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FeedbackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLoadConfiguration As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSaveConfiguration As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbInputOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCoordinates As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPlotType As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDomain As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLegend As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLevels As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTitle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCreate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenInGoogleEarth As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents pgbProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tm As System.Windows.Forms.Timer
    Friend WithEvents rtfInputSummary As System.Windows.Forms.RichTextBox
    Public WithEvents picWM As System.Windows.Forms.PictureBox

End Class
