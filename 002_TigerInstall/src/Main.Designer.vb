Partial Class Main
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Wizard1 As Gui.Wizard.Wizard
    Friend WithEvents tboxUser As System.Windows.Forms.TextBox
    Friend WithEvents InfoPage1 As Gui.Wizard.InfoPage
    Friend WithEvents tboxPass As System.Windows.Forms.TextBox
    Friend WithEvents Intro As Gui.Wizard.WizardPage
    Friend WithEvents InfoPage2 As Gui.Wizard.InfoPage
    Friend WithEvents Header2 As Gui.Wizard.Header
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Header1 As Gui.Wizard.Header
    Friend WithEvents fbd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnTEST As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents DBinfo As Gui.Wizard.WizardPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents pbZIP As System.Windows.Forms.ProgressBar
    Friend WithEvents pbDir As System.Windows.Forms.ProgressBar
    Friend WithEvents lblZIP As System.Windows.Forms.Label
    Friend WithEvents lblDir As System.Windows.Forms.Label
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents TempPath As Gui.Wizard.WizardPage
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Header3 As Gui.Wizard.Header
    Friend WithEvents Extract As Gui.Wizard.WizardPage
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents pbState As System.Windows.Forms.ProgressBar
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblDown As System.Windows.Forms.Label
    Friend WithEvents Download As Gui.Wizard.WizardPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tboxDB As System.Windows.Forms.TextBox
    Friend WithEvents tboxServer As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Header4 As Gui.Wizard.Header
    Friend WithEvents CreateSchema As Gui.Wizard.WizardPage
    Friend WithEvents Header5 As Gui.Wizard.Header
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblBCP As System.Windows.Forms.Label
    Friend WithEvents btnBCP As System.Windows.Forms.Button
    Friend WithEvents tboxBCP As System.Windows.Forms.TextBox
    Friend WithEvents btnCreateSchema As System.Windows.Forms.Button
    Friend WithEvents LoadData As Gui.Wizard.WizardPage
    Friend WithEvents Header6 As Gui.Wizard.Header
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Indexing As Gui.Wizard.WizardPage
    Friend WithEvents Header8 As Gui.Wizard.Header
    Friend WithEvents btnIndex As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Finished As Gui.Wizard.WizardPage
    Friend WithEvents Header9 As Gui.Wizard.Header
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dbSelect As Gui.Wizard.WizardPage
    Friend WithEvents dbRadio As System.Windows.Forms.GroupBox
    Friend WithEvents rSql As System.Windows.Forms.RadioButton
    Friend WithEvents rMySql As System.Windows.Forms.RadioButton
    Friend WithEvents Header10 As Gui.Wizard.Header
    Friend WithEvents MySQL As Gui.Wizard.WizardPage
    Friend WithEvents Header11 As Gui.Wizard.Header
    Friend WithEvents tboxMySQL As System.Windows.Forms.TextBox
    Friend WithEvents FIPSParse As Gui.Wizard.WizardPage
    Friend WithEvents Header12 As Gui.Wizard.Header
    Friend WithEvents btnFIPSparse As System.Windows.Forms.Button
    Friend WithEvents lblFIPSparse As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Main))
        Me.Wizard1 = New Gui.Wizard.Wizard()
        Me.DBinfo = New Gui.Wizard.WizardPage()
        Me.Header4 = New Gui.Wizard.Header()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tboxPass = New System.Windows.Forms.TextBox()
        Me.tboxUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tboxDB = New System.Windows.Forms.TextBox()
        Me.tboxServer = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnTEST = New System.Windows.Forms.Button()
        Me.MySQL = New Gui.Wizard.WizardPage()
        Me.tboxMySQL = New System.Windows.Forms.TextBox()
        Me.Header11 = New Gui.Wizard.Header()
        Me.CreateSchema = New Gui.Wizard.WizardPage()
        Me.btnCreateSchema = New System.Windows.Forms.Button()
        Me.btnBCP = New System.Windows.Forms.Button()
        Me.tboxBCP = New System.Windows.Forms.TextBox()
        Me.lblBCP = New System.Windows.Forms.Label()
        Me.Header5 = New Gui.Wizard.Header()
        Me.LoadData = New Gui.Wizard.WizardPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.Header6 = New Gui.Wizard.Header()
        Me.Indexing = New Gui.Wizard.WizardPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnIndex = New System.Windows.Forms.Button()
        Me.Header8 = New Gui.Wizard.Header()
        Me.Finished = New Gui.Wizard.WizardPage()
        Me.Header9 = New Gui.Wizard.Header()
        Me.FIPSParse = New Gui.Wizard.WizardPage()
        Me.lblFIPSparse = New System.Windows.Forms.Label()
        Me.btnFIPSparse = New System.Windows.Forms.Button()
        Me.Header12 = New Gui.Wizard.Header()
        Me.Extract = New Gui.Wizard.WizardPage()
        Me.pbZIP = New System.Windows.Forms.ProgressBar()
        Me.pbDir = New System.Windows.Forms.ProgressBar()
        Me.lblZIP = New System.Windows.Forms.Label()
        Me.lblDir = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Header3 = New Gui.Wizard.Header()
        Me.dbSelect = New Gui.Wizard.WizardPage()
        Me.Header10 = New Gui.Wizard.Header()
        Me.dbRadio = New System.Windows.Forms.GroupBox()
        Me.rMySql = New System.Windows.Forms.RadioButton()
        Me.rSql = New System.Windows.Forms.RadioButton()
        Me.Download = New Gui.Wizard.WizardPage()
        Me.lblState = New System.Windows.Forms.Label()
        Me.pbState = New System.Windows.Forms.ProgressBar()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblDown = New System.Windows.Forms.Label()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.Header2 = New Gui.Wizard.Header()
        Me.TempPath = New Gui.Wizard.WizardPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.Header1 = New Gui.Wizard.Header()
        Me.Intro = New Gui.Wizard.WizardPage()
        Me.InfoPage2 = New Gui.Wizard.InfoPage()
        Me.InfoPage1 = New Gui.Wizard.InfoPage()
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.Wizard1.SuspendLayout()
        Me.DBinfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MySQL.SuspendLayout()
        Me.CreateSchema.SuspendLayout()
        Me.LoadData.SuspendLayout()
        Me.Indexing.SuspendLayout()
        Me.Finished.SuspendLayout()
        Me.FIPSParse.SuspendLayout()
        Me.Extract.SuspendLayout()
        Me.dbSelect.SuspendLayout()
        Me.dbRadio.SuspendLayout()
        Me.Download.SuspendLayout()
        Me.TempPath.SuspendLayout()
        Me.Intro.SuspendLayout()
        Me.SuspendLayout()
        '
        'Wizard1
        '
        Me.Wizard1.Controls.Add(Me.Finished)
        Me.Wizard1.Controls.Add(Me.Indexing)
        Me.Wizard1.Controls.Add(Me.LoadData)
        Me.Wizard1.Controls.Add(Me.CreateSchema)
        Me.Wizard1.Controls.Add(Me.MySQL)
        Me.Wizard1.Controls.Add(Me.DBinfo)
        Me.Wizard1.Controls.Add(Me.FIPSParse)
        Me.Wizard1.Controls.Add(Me.Extract)
        Me.Wizard1.Controls.Add(Me.dbSelect)
        Me.Wizard1.Controls.Add(Me.Download)
        Me.Wizard1.Controls.Add(Me.TempPath)
        Me.Wizard1.Controls.Add(Me.Intro)
        Me.Wizard1.Controls.Add(Me.InfoPage1)
        Me.Wizard1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Wizard1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Wizard1.Location = New System.Drawing.Point(0, 0)
        Me.Wizard1.Name = "Wizard1"
        Me.Wizard1.Pages.AddRange(New Gui.Wizard.WizardPage() {Me.Intro, Me.TempPath, Me.Download, Me.dbSelect, Me.Extract, Me.FIPSParse, Me.DBinfo, Me.MySQL, Me.CreateSchema, Me.LoadData, Me.Indexing, Me.Finished})
        Me.Wizard1.Size = New System.Drawing.Size(504, 365)
        Me.Wizard1.TabIndex = 0
        '
        'DBinfo
        '
        Me.DBinfo.Controls.Add(Me.Header4)
        Me.DBinfo.Controls.Add(Me.GroupBox1)
        Me.DBinfo.Controls.Add(Me.btnTEST)
        Me.DBinfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBinfo.IsFinishPage = False
        Me.DBinfo.Location = New System.Drawing.Point(0, 0)
        Me.DBinfo.Name = "DBinfo"
        Me.DBinfo.Size = New System.Drawing.Size(504, 317)
        Me.DBinfo.TabIndex = 6
        '
        'Header4
        '
        Me.Header4.BackColor = System.Drawing.SystemColors.Control
        Me.Header4.CausesValidation = False
        Me.Header4.Description = "Enter the connection information for SQL Server"
        Me.Header4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header4.Image = CType(resources.GetObject("Header4.Image"), System.Drawing.Image)
        Me.Header4.Location = New System.Drawing.Point(0, 0)
        Me.Header4.Name = "Header4"
        Me.Header4.Size = New System.Drawing.Size(504, 64)
        Me.Header4.TabIndex = 16
        Me.Header4.Title = "You must create the empty database before completing this step."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.tboxPass)
        Me.GroupBox1.Controls.Add(Me.tboxUser)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.tboxDB)
        Me.GroupBox1.Controls.Add(Me.tboxServer)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(112, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 152)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 23)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "DB Password"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tboxPass
        '
        Me.tboxPass.Location = New System.Drawing.Point(120, 88)
        Me.tboxPass.Name = "tboxPass"
        Me.tboxPass.TabIndex = 10
        Me.tboxPass.Text = ""
        '
        'tboxUser
        '
        Me.tboxUser.Location = New System.Drawing.Point(120, 56)
        Me.tboxUser.Name = "tboxUser"
        Me.tboxUser.TabIndex = 8
        Me.tboxUser.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(48, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "DB Server"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(48, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "DB Name"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tboxDB
        '
        Me.tboxDB.Location = New System.Drawing.Point(120, 120)
        Me.tboxDB.Name = "tboxDB"
        Me.tboxDB.TabIndex = 12
        Me.tboxDB.Text = ""
        '
        'tboxServer
        '
        Me.tboxServer.Location = New System.Drawing.Point(120, 24)
        Me.tboxServer.Name = "tboxServer"
        Me.tboxServer.TabIndex = 6
        Me.tboxServer.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(56, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 23)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "DB User"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTEST
        '
        Me.btnTEST.Location = New System.Drawing.Point(200, 264)
        Me.btnTEST.Name = "btnTEST"
        Me.btnTEST.Size = New System.Drawing.Size(104, 23)
        Me.btnTEST.TabIndex = 14
        Me.btnTEST.Text = "Test Connection"
        '
        'MySQL
        '
        Me.MySQL.Controls.Add(Me.tboxMySQL)
        Me.MySQL.Controls.Add(Me.Header11)
        Me.MySQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MySQL.IsFinishPage = False
        Me.MySQL.Location = New System.Drawing.Point(0, 0)
        Me.MySQL.Name = "MySQL"
        Me.MySQL.Size = New System.Drawing.Size(504, 317)
        Me.MySQL.TabIndex = 14
        '
        'tboxMySQL
        '
        Me.tboxMySQL.Location = New System.Drawing.Point(8, 72)
        Me.tboxMySQL.Multiline = True
        Me.tboxMySQL.Name = "tboxMySQL"
        Me.tboxMySQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tboxMySQL.Size = New System.Drawing.Size(488, 232)
        Me.tboxMySQL.TabIndex = 1
        Me.tboxMySQL.Text = ""
        '
        'Header11
        '
        Me.Header11.BackColor = System.Drawing.SystemColors.Control
        Me.Header11.CausesValidation = False
        Me.Header11.Description = "Run the following script in MySQL"
        Me.Header11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header11.Image = CType(resources.GetObject("Header11.Image"), System.Drawing.Image)
        Me.Header11.Location = New System.Drawing.Point(0, 0)
        Me.Header11.Name = "Header11"
        Me.Header11.Size = New System.Drawing.Size(504, 64)
        Me.Header11.TabIndex = 0
        Me.Header11.Title = "MySQL - Last Step"
        '
        'CreateSchema
        '
        Me.CreateSchema.Controls.Add(Me.btnCreateSchema)
        Me.CreateSchema.Controls.Add(Me.btnBCP)
        Me.CreateSchema.Controls.Add(Me.tboxBCP)
        Me.CreateSchema.Controls.Add(Me.lblBCP)
        Me.CreateSchema.Controls.Add(Me.Header5)
        Me.CreateSchema.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CreateSchema.IsFinishPage = False
        Me.CreateSchema.Location = New System.Drawing.Point(0, 0)
        Me.CreateSchema.Name = "CreateSchema"
        Me.CreateSchema.Size = New System.Drawing.Size(504, 317)
        Me.CreateSchema.TabIndex = 7
        '
        'btnCreateSchema
        '
        Me.btnCreateSchema.Location = New System.Drawing.Point(168, 160)
        Me.btnCreateSchema.Name = "btnCreateSchema"
        Me.btnCreateSchema.Size = New System.Drawing.Size(176, 23)
        Me.btnCreateSchema.TabIndex = 4
        Me.btnCreateSchema.Text = "Install Tables and Functions"
        '
        'btnBCP
        '
        Me.btnBCP.Location = New System.Drawing.Point(448, 88)
        Me.btnBCP.Name = "btnBCP"
        Me.btnBCP.Size = New System.Drawing.Size(48, 23)
        Me.btnBCP.TabIndex = 3
        Me.btnBCP.Text = "Browse"
        '
        'tboxBCP
        '
        Me.tboxBCP.Location = New System.Drawing.Point(112, 88)
        Me.tboxBCP.Name = "tboxBCP"
        Me.tboxBCP.ReadOnly = True
        Me.tboxBCP.Size = New System.Drawing.Size(328, 21)
        Me.tboxBCP.TabIndex = 2
        Me.tboxBCP.Text = ""
        '
        'lblBCP
        '
        Me.lblBCP.Location = New System.Drawing.Point(16, 88)
        Me.lblBCP.Name = "lblBCP"
        Me.lblBCP.Size = New System.Drawing.Size(88, 23)
        Me.lblBCP.TabIndex = 1
        Me.lblBCP.Text = "Path to BCP.exe"
        Me.lblBCP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Header5
        '
        Me.Header5.BackColor = System.Drawing.SystemColors.Control
        Me.Header5.CausesValidation = False
        Me.Header5.Description = "Install or Drop and Recreate Schema"
        Me.Header5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header5.Image = CType(resources.GetObject("Header5.Image"), System.Drawing.Image)
        Me.Header5.Location = New System.Drawing.Point(0, 0)
        Me.Header5.Name = "Header5"
        Me.Header5.Size = New System.Drawing.Size(504, 64)
        Me.Header5.TabIndex = 0
        Me.Header5.Title = "Create Tables and Functions"
        '
        'LoadData
        '
        Me.LoadData.Controls.Add(Me.Label1)
        Me.LoadData.Controls.Add(Me.btnLoad)
        Me.LoadData.Controls.Add(Me.Header6)
        Me.LoadData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoadData.IsFinishPage = False
        Me.LoadData.Location = New System.Drawing.Point(0, 0)
        Me.LoadData.Name = "LoadData"
        Me.LoadData.Size = New System.Drawing.Size(504, 317)
        Me.LoadData.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(80, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 40)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Depending on your system, this may take several hours. To speed the load, indexes" & _
        " will be created later."
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(200, 120)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.TabIndex = 1
        Me.btnLoad.Text = "Load"
        '
        'Header6
        '
        Me.Header6.BackColor = System.Drawing.SystemColors.Control
        Me.Header6.CausesValidation = False
        Me.Header6.Description = "Load Type 1 data."
        Me.Header6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header6.Image = CType(resources.GetObject("Header6.Image"), System.Drawing.Image)
        Me.Header6.Location = New System.Drawing.Point(0, 0)
        Me.Header6.Name = "Header6"
        Me.Header6.Size = New System.Drawing.Size(504, 64)
        Me.Header6.TabIndex = 0
        Me.Header6.Title = "Load Data"
        '
        'Indexing
        '
        Me.Indexing.Controls.Add(Me.Label2)
        Me.Indexing.Controls.Add(Me.btnIndex)
        Me.Indexing.Controls.Add(Me.Header8)
        Me.Indexing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Indexing.IsFinishPage = False
        Me.Indexing.Location = New System.Drawing.Point(0, 0)
        Me.Indexing.Name = "Indexing"
        Me.Indexing.Size = New System.Drawing.Size(504, 317)
        Me.Indexing.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(184, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "This will take a while."
        '
        'btnIndex
        '
        Me.btnIndex.Location = New System.Drawing.Point(200, 168)
        Me.btnIndex.Name = "btnIndex"
        Me.btnIndex.TabIndex = 1
        Me.btnIndex.Text = "Index"
        '
        'Header8
        '
        Me.Header8.BackColor = System.Drawing.SystemColors.Control
        Me.Header8.CausesValidation = False
        Me.Header8.Description = "Generate the necessary indexes."
        Me.Header8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header8.Image = CType(resources.GetObject("Header8.Image"), System.Drawing.Image)
        Me.Header8.Location = New System.Drawing.Point(0, 0)
        Me.Header8.Name = "Header8"
        Me.Header8.Size = New System.Drawing.Size(504, 64)
        Me.Header8.TabIndex = 0
        Me.Header8.Title = "Indexing"
        '
        'Finished
        '
        Me.Finished.Controls.Add(Me.Header9)
        Me.Finished.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Finished.IsFinishPage = True
        Me.Finished.Location = New System.Drawing.Point(0, 0)
        Me.Finished.Name = "Finished"
        Me.Finished.Size = New System.Drawing.Size(504, 317)
        Me.Finished.TabIndex = 11
        '
        'Header9
        '
        Me.Header9.BackColor = System.Drawing.SystemColors.Control
        Me.Header9.CausesValidation = False
        Me.Header9.Description = ""
        Me.Header9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header9.Image = CType(resources.GetObject("Header9.Image"), System.Drawing.Image)
        Me.Header9.Location = New System.Drawing.Point(0, 0)
        Me.Header9.Name = "Header9"
        Me.Header9.Size = New System.Drawing.Size(504, 64)
        Me.Header9.TabIndex = 0
        Me.Header9.Title = "Done"
        '
        'FIPSParse
        '
        Me.FIPSParse.Controls.Add(Me.lblFIPSparse)
        Me.FIPSParse.Controls.Add(Me.btnFIPSparse)
        Me.FIPSParse.Controls.Add(Me.Header12)
        Me.FIPSParse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FIPSParse.IsFinishPage = False
        Me.FIPSParse.Location = New System.Drawing.Point(0, 0)
        Me.FIPSParse.Name = "FIPSParse"
        Me.FIPSParse.Size = New System.Drawing.Size(504, 317)
        Me.FIPSParse.TabIndex = 15
        '
        'lblFIPSparse
        '
        Me.lblFIPSparse.Location = New System.Drawing.Point(80, 144)
        Me.lblFIPSparse.Name = "lblFIPSparse"
        Me.lblFIPSparse.Size = New System.Drawing.Size(344, 23)
        Me.lblFIPSparse.TabIndex = 2
        Me.lblFIPSparse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFIPSparse
        '
        Me.btnFIPSparse.Location = New System.Drawing.Point(216, 200)
        Me.btnFIPSparse.Name = "btnFIPSparse"
        Me.btnFIPSparse.TabIndex = 1
        Me.btnFIPSparse.Text = "Go"
        '
        'Header12
        '
        Me.Header12.BackColor = System.Drawing.SystemColors.Control
        Me.Header12.CausesValidation = False
        Me.Header12.Description = "Download, Extract, and Parse FIPS Data"
        Me.Header12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header12.Image = CType(resources.GetObject("Header12.Image"), System.Drawing.Image)
        Me.Header12.Location = New System.Drawing.Point(0, 0)
        Me.Header12.Name = "Header12"
        Me.Header12.Size = New System.Drawing.Size(504, 64)
        Me.Header12.TabIndex = 0
        Me.Header12.Title = "FIPS"
        '
        'Extract
        '
        Me.Extract.Controls.Add(Me.pbZIP)
        Me.Extract.Controls.Add(Me.pbDir)
        Me.Extract.Controls.Add(Me.lblZIP)
        Me.Extract.Controls.Add(Me.lblDir)
        Me.Extract.Controls.Add(Me.Button3)
        Me.Extract.Controls.Add(Me.Header3)
        Me.Extract.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Extract.IsFinishPage = False
        Me.Extract.Location = New System.Drawing.Point(0, 0)
        Me.Extract.Name = "Extract"
        Me.Extract.Size = New System.Drawing.Size(504, 317)
        Me.Extract.TabIndex = 5
        '
        'pbZIP
        '
        Me.pbZIP.Location = New System.Drawing.Point(8, 112)
        Me.pbZIP.Name = "pbZIP"
        Me.pbZIP.Size = New System.Drawing.Size(488, 23)
        Me.pbZIP.TabIndex = 5
        '
        'pbDir
        '
        Me.pbDir.Location = New System.Drawing.Point(8, 187)
        Me.pbDir.Name = "pbDir"
        Me.pbDir.Size = New System.Drawing.Size(488, 23)
        Me.pbDir.TabIndex = 4
        '
        'lblZIP
        '
        Me.lblZIP.Location = New System.Drawing.Point(8, 80)
        Me.lblZIP.Name = "lblZIP"
        Me.lblZIP.Size = New System.Drawing.Size(488, 16)
        Me.lblZIP.TabIndex = 3
        Me.lblZIP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDir
        '
        Me.lblDir.Location = New System.Drawing.Point(8, 147)
        Me.lblDir.Name = "lblDir"
        Me.lblDir.Size = New System.Drawing.Size(488, 23)
        Me.lblDir.TabIndex = 2
        Me.lblDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(216, 224)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 24)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Extract"
        '
        'Header3
        '
        Me.Header3.BackColor = System.Drawing.SystemColors.Control
        Me.Header3.CausesValidation = False
        Me.Header3.Description = "Unzip and Parse Type 1 Records"
        Me.Header3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header3.Image = CType(resources.GetObject("Header3.Image"), System.Drawing.Image)
        Me.Header3.Location = New System.Drawing.Point(0, 0)
        Me.Header3.Name = "Header3"
        Me.Header3.Size = New System.Drawing.Size(504, 64)
        Me.Header3.TabIndex = 0
        Me.Header3.Title = "Extract and Parse"
        '
        'dbSelect
        '
        Me.dbSelect.Controls.Add(Me.Header10)
        Me.dbSelect.Controls.Add(Me.dbRadio)
        Me.dbSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbSelect.IsFinishPage = False
        Me.dbSelect.Location = New System.Drawing.Point(0, 0)
        Me.dbSelect.Name = "dbSelect"
        Me.dbSelect.Size = New System.Drawing.Size(504, 317)
        Me.dbSelect.TabIndex = 13
        '
        'Header10
        '
        Me.Header10.BackColor = System.Drawing.SystemColors.Control
        Me.Header10.CausesValidation = False
        Me.Header10.Description = "Select the database platform"
        Me.Header10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header10.Image = CType(resources.GetObject("Header10.Image"), System.Drawing.Image)
        Me.Header10.Location = New System.Drawing.Point(0, 0)
        Me.Header10.Name = "Header10"
        Me.Header10.Size = New System.Drawing.Size(504, 64)
        Me.Header10.TabIndex = 1
        Me.Header10.Title = "Database Type"
        '
        'dbRadio
        '
        Me.dbRadio.Controls.Add(Me.rMySql)
        Me.dbRadio.Controls.Add(Me.rSql)
        Me.dbRadio.Location = New System.Drawing.Point(112, 120)
        Me.dbRadio.Name = "dbRadio"
        Me.dbRadio.Size = New System.Drawing.Size(248, 112)
        Me.dbRadio.TabIndex = 0
        Me.dbRadio.TabStop = False
        Me.dbRadio.Text = "Database Type"
        '
        'rMySql
        '
        Me.rMySql.Location = New System.Drawing.Point(24, 72)
        Me.rMySql.Name = "rMySql"
        Me.rMySql.TabIndex = 1
        Me.rMySql.Text = "MySql"
        '
        'rSql
        '
        Me.rSql.Location = New System.Drawing.Point(24, 32)
        Me.rSql.Name = "rSql"
        Me.rSql.TabIndex = 0
        Me.rSql.Text = "SQL Server"
        '
        'Download
        '
        Me.Download.Controls.Add(Me.lblState)
        Me.Download.Controls.Add(Me.pbState)
        Me.Download.Controls.Add(Me.Button2)
        Me.Download.Controls.Add(Me.lblDown)
        Me.Download.Controls.Add(Me.pb)
        Me.Download.Controls.Add(Me.Header2)
        Me.Download.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Download.IsFinishPage = False
        Me.Download.Location = New System.Drawing.Point(0, 0)
        Me.Download.Name = "Download"
        Me.Download.Size = New System.Drawing.Size(504, 317)
        Me.Download.TabIndex = 4
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(8, 152)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(488, 23)
        Me.lblState.TabIndex = 5
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbState
        '
        Me.pbState.Location = New System.Drawing.Point(8, 187)
        Me.pbState.Name = "pbState"
        Me.pbState.Size = New System.Drawing.Size(488, 23)
        Me.pbState.TabIndex = 4
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(216, 224)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 24)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Download"
        '
        'lblDown
        '
        Me.lblDown.Location = New System.Drawing.Point(8, 80)
        Me.lblDown.Name = "lblDown"
        Me.lblDown.Size = New System.Drawing.Size(488, 16)
        Me.lblDown.TabIndex = 2
        Me.lblDown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(8, 112)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(488, 23)
        Me.pb.TabIndex = 1
        '
        'Header2
        '
        Me.Header2.BackColor = System.Drawing.SystemColors.Control
        Me.Header2.CausesValidation = False
        Me.Header2.Description = "Begin the 5 gigabyte census download."
        Me.Header2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header2.Image = CType(resources.GetObject("Header2.Image"), System.Drawing.Image)
        Me.Header2.Location = New System.Drawing.Point(0, 0)
        Me.Header2.Name = "Header2"
        Me.Header2.Size = New System.Drawing.Size(504, 64)
        Me.Header2.TabIndex = 0
        Me.Header2.Title = "Download"
        '
        'TempPath
        '
        Me.TempPath.Controls.Add(Me.Label7)
        Me.TempPath.Controls.Add(Me.Button1)
        Me.TempPath.Controls.Add(Me.lblPath)
        Me.TempPath.Controls.Add(Me.Header1)
        Me.TempPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TempPath.IsFinishPage = False
        Me.TempPath.Location = New System.Drawing.Point(0, 0)
        Me.TempPath.Name = "TempPath"
        Me.TempPath.Size = New System.Drawing.Size(504, 317)
        Me.TempPath.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(120, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(272, 23)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "This directory needs to be at least 10 gigabytes."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(208, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Browse"
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(16, 96)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(472, 16)
        Me.lblPath.TabIndex = 1
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Choose a destination folder for the TIGER/Line files."
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Image = CType(resources.GetObject("Header1.Image"), System.Drawing.Image)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(504, 64)
        Me.Header1.TabIndex = 0
        Me.Header1.Title = "Download Folder"
        '
        'Intro
        '
        Me.Intro.Controls.Add(Me.InfoPage2)
        Me.Intro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Intro.IsFinishPage = False
        Me.Intro.Location = New System.Drawing.Point(0, 0)
        Me.Intro.Name = "Intro"
        Me.Intro.Size = New System.Drawing.Size(504, 317)
        Me.Intro.TabIndex = 2
        '
        'InfoPage2
        '
        Me.InfoPage2.BackColor = System.Drawing.Color.White
        Me.InfoPage2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoPage2.Image = CType(resources.GetObject("InfoPage2.Image"), System.Drawing.Image)
        Me.InfoPage2.Location = New System.Drawing.Point(0, 0)
        Me.InfoPage2.Name = "InfoPage2"
        Me.InfoPage2.PageText = "Beta .05"
        Me.InfoPage2.PageTitle = "Welcome to the Tiger/Line Install Wizard"
        Me.InfoPage2.Size = New System.Drawing.Size(504, 317)
        Me.InfoPage2.TabIndex = 0
        '
        'InfoPage1
        '
        Me.InfoPage1.BackColor = System.Drawing.Color.White
        Me.InfoPage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoPage1.Image = CType(resources.GetObject("InfoPage1.Image"), System.Drawing.Image)
        Me.InfoPage1.Location = New System.Drawing.Point(0, 0)
        Me.InfoPage1.Name = "InfoPage1"
        Me.InfoPage1.PageText = "This wizard enables you to install the Tiger/Line census data."
        Me.InfoPage1.PageTitle = "Welcome to the Geocoding Wizard"
        Me.InfoPage1.Size = New System.Drawing.Size(504, 365)
        Me.InfoPage1.TabIndex = 1
        '
        'Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 365)
        Me.Controls.Add(Me.Wizard1)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Main"
        Me.Wizard1.ResumeLayout(False)
        Me.DBinfo.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.MySQL.ResumeLayout(False)
        Me.CreateSchema.ResumeLayout(False)
        Me.LoadData.ResumeLayout(False)
        Me.Indexing.ResumeLayout(False)
        Me.Finished.ResumeLayout(False)
        Me.FIPSParse.ResumeLayout(False)
        Me.Extract.ResumeLayout(False)
        Me.dbSelect.ResumeLayout(False)
        Me.dbRadio.ResumeLayout(False)
        Me.Download.ResumeLayout(False)
        Me.TempPath.ResumeLayout(False)
        Me.Intro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
