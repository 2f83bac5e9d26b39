<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDelRSA = New System.Windows.Forms.Button()
        Me.btnAddPaths = New System.Windows.Forms.Button()
        Me.btnAddPanel = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkCatReaderDebug = New System.Windows.Forms.CheckBox()
        Me.chkPMAccessDebug = New System.Windows.Forms.CheckBox()
        Me.chkSpecDebug = New System.Windows.Forms.CheckBox()
        Me.btnUAC = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnVirtStore = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnMFGDefault = New System.Windows.Forms.Button()
        Me.btnMFGBrowse = New System.Windows.Forms.Button()
        Me.btnSymCatDefault = New System.Windows.Forms.Button()
        Me.btnSymCatBrowse = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnR18Default = New System.Windows.Forms.Button()
        Me.btnR19Default = New System.Windows.Forms.Button()
        Me.btnR20Default = New System.Windows.Forms.Button()
        Me.btnR19Browse = New System.Windows.Forms.Button()
        Me.btnR18Browse = New System.Windows.Forms.Button()
        Me.btnR20Browse = New System.Windows.Forms.Button()
        Me.txtR19 = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtR18 = New System.Windows.Forms.TextBox()
        Me.txtR20 = New System.Windows.Forms.TextBox()
        Me.btnSymDefault = New System.Windows.Forms.Button()
        Me.btnCatDefault = New System.Windows.Forms.Button()
        Me.btnSymBrowse = New System.Windows.Forms.Button()
        Me.btnCatBrowse = New System.Windows.Forms.Button()
        Me.txtSyms = New System.Windows.Forms.TextBox()
        Me.txtMFGSupport = New System.Windows.Forms.TextBox()
        Me.txtSymCats = New System.Windows.Forms.TextBox()
        Me.txtCats = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoBetaLocal = New System.Windows.Forms.RadioButton()
        Me.rdoBeta = New System.Windows.Forms.RadioButton()
        Me.rdoNormal = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(114, 26)
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        '
        'btnDelRSA
        '
        Me.btnDelRSA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelRSA.Location = New System.Drawing.Point(16, 53)
        Me.btnDelRSA.Name = "btnDelRSA"
        Me.btnDelRSA.Size = New System.Drawing.Size(231, 23)
        Me.btnDelRSA.TabIndex = 2
        Me.btnDelRSA.Text = "Delete PMAccess RSA Folder"
        Me.btnDelRSA.UseVisualStyleBackColor = True
        '
        'btnAddPaths
        '
        Me.btnAddPaths.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddPaths.Location = New System.Drawing.Point(16, 111)
        Me.btnAddPaths.Name = "btnAddPaths"
        Me.btnAddPaths.Size = New System.Drawing.Size(231, 23)
        Me.btnAddPaths.TabIndex = 0
        Me.btnAddPaths.Text = "Add ProjectSymbols AutoCAD Paths"
        Me.btnAddPaths.UseVisualStyleBackColor = True
        '
        'btnAddPanel
        '
        Me.btnAddPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddPanel.Location = New System.Drawing.Point(16, 140)
        Me.btnAddPanel.Name = "btnAddPanel"
        Me.btnAddPanel.Size = New System.Drawing.Size(231, 23)
        Me.btnAddPanel.TabIndex = 1
        Me.btnAddPanel.Text = "Add Toolpak AutoCAD Paths"
        Me.btnAddPanel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkCatReaderDebug)
        Me.GroupBox3.Controls.Add(Me.chkPMAccessDebug)
        Me.GroupBox3.Controls.Add(Me.chkSpecDebug)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 349)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(255, 113)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Debug Mode"
        '
        'chkCatReaderDebug
        '
        Me.chkCatReaderDebug.AutoSize = True
        Me.chkCatReaderDebug.Location = New System.Drawing.Point(31, 75)
        Me.chkCatReaderDebug.Name = "chkCatReaderDebug"
        Me.chkCatReaderDebug.Size = New System.Drawing.Size(162, 17)
        Me.chkCatReaderDebug.TabIndex = 5
        Me.chkCatReaderDebug.Text = "CatalogReader Debug Mode"
        Me.chkCatReaderDebug.UseVisualStyleBackColor = True
        '
        'chkPMAccessDebug
        '
        Me.chkPMAccessDebug.AutoSize = True
        Me.chkPMAccessDebug.Location = New System.Drawing.Point(31, 52)
        Me.chkPMAccessDebug.Name = "chkPMAccessDebug"
        Me.chkPMAccessDebug.Size = New System.Drawing.Size(142, 17)
        Me.chkPMAccessDebug.TabIndex = 4
        Me.chkPMAccessDebug.Text = "PMAccess Debug Mode"
        Me.chkPMAccessDebug.UseVisualStyleBackColor = True
        '
        'chkSpecDebug
        '
        Me.chkSpecDebug.AutoSize = True
        Me.chkSpecDebug.Location = New System.Drawing.Point(31, 29)
        Me.chkSpecDebug.Name = "chkSpecDebug"
        Me.chkSpecDebug.Size = New System.Drawing.Size(149, 17)
        Me.chkSpecDebug.TabIndex = 3
        Me.chkSpecDebug.Text = "ProjectSpec Debug Mode"
        Me.chkSpecDebug.UseVisualStyleBackColor = True
        '
        'btnUAC
        '
        Me.btnUAC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUAC.Location = New System.Drawing.Point(16, 24)
        Me.btnUAC.Name = "btnUAC"
        Me.btnUAC.Size = New System.Drawing.Size(231, 23)
        Me.btnUAC.TabIndex = 0
        Me.btnUAC.Text = "Turn Off UAC (User Account Control)"
        Me.btnUAC.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Button2)
        Me.GroupBox6.Controls.Add(Me.Button1)
        Me.GroupBox6.Controls.Add(Me.btnVirtStore)
        Me.GroupBox6.Controls.Add(Me.btnDelRSA)
        Me.GroupBox6.Controls.Add(Me.btnUAC)
        Me.GroupBox6.Controls.Add(Me.btnAddPaths)
        Me.GroupBox6.Controls.Add(Me.btnAddPanel)
        Me.GroupBox6.Location = New System.Drawing.Point(274, 349)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(265, 235)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Tools"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(16, 198)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(231, 23)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Rebuild Symbols INI"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 169)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(231, 23)
        Me.Button1.TabIndex = 17
        Me.Button1.Text = "Rebuild Catalogs INI"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnVirtStore
        '
        Me.btnVirtStore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVirtStore.Location = New System.Drawing.Point(16, 82)
        Me.btnVirtStore.Name = "btnVirtStore"
        Me.btnVirtStore.Size = New System.Drawing.Size(231, 23)
        Me.btnVirtStore.TabIndex = 16
        Me.btnVirtStore.Text = "View Windows Virtual Store"
        Me.btnVirtStore.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.btnMFGDefault)
        Me.GroupBox7.Controls.Add(Me.btnMFGBrowse)
        Me.GroupBox7.Controls.Add(Me.btnSymCatDefault)
        Me.GroupBox7.Controls.Add(Me.btnSymCatBrowse)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.btnR18Default)
        Me.GroupBox7.Controls.Add(Me.btnR19Default)
        Me.GroupBox7.Controls.Add(Me.btnR20Default)
        Me.GroupBox7.Controls.Add(Me.btnR19Browse)
        Me.GroupBox7.Controls.Add(Me.btnR18Browse)
        Me.GroupBox7.Controls.Add(Me.btnR20Browse)
        Me.GroupBox7.Controls.Add(Me.txtR19)
        Me.GroupBox7.Controls.Add(Me.txtR18)
        Me.GroupBox7.Controls.Add(Me.txtR20)
        Me.GroupBox7.Controls.Add(Me.btnSymDefault)
        Me.GroupBox7.Controls.Add(Me.btnCatDefault)
        Me.GroupBox7.Controls.Add(Me.btnSymBrowse)
        Me.GroupBox7.Controls.Add(Me.btnCatBrowse)
        Me.GroupBox7.Controls.Add(Me.txtSyms)
        Me.GroupBox7.Controls.Add(Me.txtMFGSupport)
        Me.GroupBox7.Controls.Add(Me.txtSymCats)
        Me.GroupBox7.Controls.Add(Me.txtCats)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Location = New System.Drawing.Point(13, 117)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(526, 226)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Installed Pointers"
        '
        'btnMFGDefault
        '
        Me.btnMFGDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMFGDefault.Location = New System.Drawing.Point(390, 104)
        Me.btnMFGDefault.Name = "btnMFGDefault"
        Me.btnMFGDefault.Size = New System.Drawing.Size(56, 23)
        Me.btnMFGDefault.TabIndex = 27
        Me.btnMFGDefault.Text = "Default"
        Me.btnMFGDefault.UseVisualStyleBackColor = True
        '
        'btnMFGBrowse
        '
        Me.btnMFGBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMFGBrowse.Location = New System.Drawing.Point(452, 104)
        Me.btnMFGBrowse.Name = "btnMFGBrowse"
        Me.btnMFGBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btnMFGBrowse.TabIndex = 26
        Me.btnMFGBrowse.Text = "Browse"
        Me.btnMFGBrowse.UseVisualStyleBackColor = True
        '
        'btnSymCatDefault
        '
        Me.btnSymCatDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSymCatDefault.Location = New System.Drawing.Point(390, 52)
        Me.btnSymCatDefault.Name = "btnSymCatDefault"
        Me.btnSymCatDefault.Size = New System.Drawing.Size(56, 23)
        Me.btnSymCatDefault.TabIndex = 25
        Me.btnSymCatDefault.Text = "Default"
        Me.btnSymCatDefault.UseVisualStyleBackColor = True
        '
        'btnSymCatBrowse
        '
        Me.btnSymCatBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSymCatBrowse.Location = New System.Drawing.Point(452, 52)
        Me.btnSymCatBrowse.Name = "btnSymCatBrowse"
        Me.btnSymCatBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btnSymCatBrowse.TabIndex = 24
        Me.btnSymCatBrowse.Text = "Browse"
        Me.btnSymCatBrowse.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 161)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "AutoCAD R19:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(16, 188)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "AutoCAD R18:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(16, 135)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 13)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "AutoCAD R20:"
        '
        'btnR18Default
        '
        Me.btnR18Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnR18Default.Location = New System.Drawing.Point(390, 183)
        Me.btnR18Default.Name = "btnR18Default"
        Me.btnR18Default.Size = New System.Drawing.Size(56, 23)
        Me.btnR18Default.TabIndex = 20
        Me.btnR18Default.Text = "Default"
        Me.btnR18Default.UseVisualStyleBackColor = True
        '
        'btnR19Default
        '
        Me.btnR19Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnR19Default.Location = New System.Drawing.Point(390, 156)
        Me.btnR19Default.Name = "btnR19Default"
        Me.btnR19Default.Size = New System.Drawing.Size(56, 23)
        Me.btnR19Default.TabIndex = 19
        Me.btnR19Default.Text = "Default"
        Me.btnR19Default.UseVisualStyleBackColor = True
        '
        'btnR20Default
        '
        Me.btnR20Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnR20Default.Location = New System.Drawing.Point(390, 130)
        Me.btnR20Default.Name = "btnR20Default"
        Me.btnR20Default.Size = New System.Drawing.Size(56, 23)
        Me.btnR20Default.TabIndex = 18
        Me.btnR20Default.Text = "Default"
        Me.btnR20Default.UseVisualStyleBackColor = True
        '
        'btnR19Browse
        '
        Me.btnR19Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnR19Browse.Location = New System.Drawing.Point(452, 156)
        Me.btnR19Browse.Name = "btnR19Browse"
        Me.btnR19Browse.Size = New System.Drawing.Size(56, 23)
        Me.btnR19Browse.TabIndex = 17
        Me.btnR19Browse.Text = "Browse"
        Me.btnR19Browse.UseVisualStyleBackColor = True
        '
        'btnR18Browse
        '
        Me.btnR18Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnR18Browse.Location = New System.Drawing.Point(452, 183)
        Me.btnR18Browse.Name = "btnR18Browse"
        Me.btnR18Browse.Size = New System.Drawing.Size(56, 23)
        Me.btnR18Browse.TabIndex = 16
        Me.btnR18Browse.Text = "Browse"
        Me.btnR18Browse.UseVisualStyleBackColor = True
        '
        'btnR20Browse
        '
        Me.btnR20Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnR20Browse.Location = New System.Drawing.Point(452, 130)
        Me.btnR20Browse.Name = "btnR20Browse"
        Me.btnR20Browse.Size = New System.Drawing.Size(56, 23)
        Me.btnR20Browse.TabIndex = 15
        Me.btnR20Browse.Text = "Browse"
        Me.btnR20Browse.UseVisualStyleBackColor = True
        '
        'txtR19
        '
        Me.txtR19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtR19.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtR19.Location = New System.Drawing.Point(115, 159)
        Me.txtR19.Name = "txtR19"
        Me.txtR19.ReadOnly = True
        Me.txtR19.Size = New System.Drawing.Size(269, 20)
        Me.txtR19.TabIndex = 14
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(99, 26)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'txtR18
        '
        Me.txtR18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtR18.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtR18.Location = New System.Drawing.Point(115, 185)
        Me.txtR18.Name = "txtR18"
        Me.txtR18.ReadOnly = True
        Me.txtR18.Size = New System.Drawing.Size(269, 20)
        Me.txtR18.TabIndex = 13
        '
        'txtR20
        '
        Me.txtR20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtR20.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtR20.Location = New System.Drawing.Point(115, 132)
        Me.txtR20.Name = "txtR20"
        Me.txtR20.ReadOnly = True
        Me.txtR20.Size = New System.Drawing.Size(269, 20)
        Me.txtR20.TabIndex = 12
        '
        'btnSymDefault
        '
        Me.btnSymDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSymDefault.Location = New System.Drawing.Point(390, 78)
        Me.btnSymDefault.Name = "btnSymDefault"
        Me.btnSymDefault.Size = New System.Drawing.Size(56, 23)
        Me.btnSymDefault.TabIndex = 11
        Me.btnSymDefault.Text = "Default"
        Me.btnSymDefault.UseVisualStyleBackColor = True
        '
        'btnCatDefault
        '
        Me.btnCatDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatDefault.Location = New System.Drawing.Point(390, 26)
        Me.btnCatDefault.Name = "btnCatDefault"
        Me.btnCatDefault.Size = New System.Drawing.Size(56, 23)
        Me.btnCatDefault.TabIndex = 10
        Me.btnCatDefault.Text = "Default"
        Me.btnCatDefault.UseVisualStyleBackColor = True
        '
        'btnSymBrowse
        '
        Me.btnSymBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSymBrowse.Location = New System.Drawing.Point(452, 78)
        Me.btnSymBrowse.Name = "btnSymBrowse"
        Me.btnSymBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btnSymBrowse.TabIndex = 9
        Me.btnSymBrowse.Text = "Browse"
        Me.btnSymBrowse.UseVisualStyleBackColor = True
        '
        'btnCatBrowse
        '
        Me.btnCatBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatBrowse.Location = New System.Drawing.Point(452, 26)
        Me.btnCatBrowse.Name = "btnCatBrowse"
        Me.btnCatBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btnCatBrowse.TabIndex = 8
        Me.btnCatBrowse.Text = "Browse"
        Me.btnCatBrowse.UseVisualStyleBackColor = True
        '
        'txtSyms
        '
        Me.txtSyms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSyms.BackColor = System.Drawing.SystemColors.Control
        Me.txtSyms.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtSyms.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtSyms.Location = New System.Drawing.Point(115, 80)
        Me.txtSyms.Name = "txtSyms"
        Me.txtSyms.ReadOnly = True
        Me.txtSyms.Size = New System.Drawing.Size(269, 20)
        Me.txtSyms.TabIndex = 7
        '
        'txtMFGSupport
        '
        Me.txtMFGSupport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMFGSupport.BackColor = System.Drawing.SystemColors.Control
        Me.txtMFGSupport.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtMFGSupport.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtMFGSupport.Location = New System.Drawing.Point(115, 106)
        Me.txtMFGSupport.Name = "txtMFGSupport"
        Me.txtMFGSupport.ReadOnly = True
        Me.txtMFGSupport.Size = New System.Drawing.Size(269, 20)
        Me.txtMFGSupport.TabIndex = 6
        '
        'txtSymCats
        '
        Me.txtSymCats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSymCats.BackColor = System.Drawing.SystemColors.Control
        Me.txtSymCats.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtSymCats.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtSymCats.Location = New System.Drawing.Point(115, 54)
        Me.txtSymCats.Name = "txtSymCats"
        Me.txtSymCats.ReadOnly = True
        Me.txtSymCats.Size = New System.Drawing.Size(269, 20)
        Me.txtSymCats.TabIndex = 5
        '
        'txtCats
        '
        Me.txtCats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCats.BackColor = System.Drawing.SystemColors.Control
        Me.txtCats.ContextMenuStrip = Me.ContextMenuStrip2
        Me.txtCats.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtCats.Location = New System.Drawing.Point(115, 28)
        Me.txtCats.Name = "txtCats"
        Me.txtCats.ReadOnly = True
        Me.txtCats.Size = New System.Drawing.Size(269, 20)
        Me.txtCats.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Symbols:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "MfgSupportFiles:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Symbols Catalogs:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Catalogs:"
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.GroupBox8.Controls.Add(Me.Label14)
        Me.GroupBox8.Controls.Add(Me.Label13)
        Me.GroupBox8.Controls.Add(Me.Label12)
        Me.GroupBox8.Controls.Add(Me.Label11)
        Me.GroupBox8.Controls.Add(Me.Label10)
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.Label2)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(526, 98)
        Me.GroupBox8.TabIndex = 18
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Web Access"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(331, 65)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(97, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Connection Status:"
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(331, 46)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(97, 13)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Connection Status:"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(331, 27)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Connection Status:"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label13.Location = New System.Drawing.Point(434, 65)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(71, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Successful"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label12.Location = New System.Drawing.Point(434, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Successful"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label11.Location = New System.Drawing.Point(434, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(71, 17)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Successful"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(260, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Port: 80"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(260, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Port: 80"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(260, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Port: 443"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(201, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Server Path:  https://s3.amazonaws.com"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(220, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Server Path:  http://remote.vendor.example"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(212, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Path:  http://www.vendor.example"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(562, 623)
        Me.TabControl1.TabIndex = 19
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage1.Size = New System.Drawing.Size(554, 597)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rdoBetaLocal)
        Me.GroupBox1.Controls.Add(Me.rdoBeta)
        Me.GroupBox1.Controls.Add(Me.rdoNormal)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 470)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(255, 114)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ProjectNotify Beta"
        '
        'rdoBetaLocal
        '
        Me.rdoBetaLocal.AutoSize = True
        Me.rdoBetaLocal.Location = New System.Drawing.Point(29, 75)
        Me.rdoBetaLocal.Name = "rdoBetaLocal"
        Me.rdoBetaLocal.Size = New System.Drawing.Size(106, 17)
        Me.rdoBetaLocal.TabIndex = 2
        Me.rdoBetaLocal.TabStop = True
        Me.rdoBetaLocal.Text = "Beta Local Mode"
        Me.rdoBetaLocal.UseVisualStyleBackColor = True
        '
        'rdoBeta
        '
        Me.rdoBeta.AutoSize = True
        Me.rdoBeta.Location = New System.Drawing.Point(29, 52)
        Me.rdoBeta.Name = "rdoBeta"
        Me.rdoBeta.Size = New System.Drawing.Size(77, 17)
        Me.rdoBeta.TabIndex = 1
        Me.rdoBeta.TabStop = True
        Me.rdoBeta.Text = "Beta Mode"
        Me.rdoBeta.UseVisualStyleBackColor = True
        '
        'rdoNormal
        '
        Me.rdoNormal.AutoSize = True
        Me.rdoNormal.Location = New System.Drawing.Point(29, 29)
        Me.rdoNormal.Name = "rdoNormal"
        Me.rdoNormal.Size = New System.Drawing.Size(88, 17)
        Me.rdoNormal.TabIndex = 0
        Me.rdoNormal.TabStop = True
        Me.rdoNormal.Text = "Normal Mode"
        Me.rdoNormal.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage2.Size = New System.Drawing.Size(554, 597)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "License Manager"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column7, Me.Column4, Me.Column5, Me.Column6})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(10, 10)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(534, 577)
        Me.DataGridView1.TabIndex = 0
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.Column7.HeaderText = "ID"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 5
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column4.HeaderText = "Software"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 74
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column5.HeaderText = "File"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column6.HeaderText = "Remove"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 53
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DataGridView2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage3.Size = New System.Drawing.Size(554, 597)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Software File Checker"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column3, Me.Column1})
        Me.DataGridView2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(10, 10)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(534, 577)
        Me.DataGridView2.TabIndex = 1
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.HeaderText = "Location"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column3.HeaderText = "Exists"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 59
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.HeaderText = "Writable"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 71
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DataGridView3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage4.Size = New System.Drawing.Size(554, 597)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Data Permission Checker"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView3.Location = New System.Drawing.Point(10, 10)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.ReadOnly = True
        Me.DataGridView3.RowHeadersVisible = False
        Me.DataGridView3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView3.Size = New System.Drawing.Size(534, 577)
        Me.DataGridView3.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 649)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(587, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 20
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(65, 17)
        Me.ToolStripStatusLabel1.Text = "Scanning..."
        Me.ToolStripStatusLabel1.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Step = 1
        Me.ToolStripProgressBar1.Visible = False
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 671)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(593, 674)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tech Tools"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDelRSA As System.Windows.Forms.Button
    Friend WithEvents btnAddPaths As System.Windows.Forms.Button
    Friend WithEvents btnAddPanel As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCatReaderDebug As System.Windows.Forms.CheckBox
    Friend WithEvents chkPMAccessDebug As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpecDebug As System.Windows.Forms.CheckBox
    Friend WithEvents btnUAC As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSymDefault As System.Windows.Forms.Button
    Friend WithEvents btnCatDefault As System.Windows.Forms.Button
    Friend WithEvents btnSymBrowse As System.Windows.Forms.Button
    Friend WithEvents btnCatBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSyms As System.Windows.Forms.TextBox
    Friend WithEvents txtMFGSupport As System.Windows.Forms.TextBox
    Friend WithEvents txtSymCats As System.Windows.Forms.TextBox
    Friend WithEvents txtCats As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnVirtStore As System.Windows.Forms.Button
    Friend WithEvents txtR19 As System.Windows.Forms.TextBox
    Friend WithEvents txtR18 As System.Windows.Forms.TextBox
    Friend WithEvents txtR20 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnR18Default As System.Windows.Forms.Button
    Friend WithEvents btnR19Default As System.Windows.Forms.Button
    Friend WithEvents btnR20Default As System.Windows.Forms.Button
    Friend WithEvents btnR19Browse As System.Windows.Forms.Button
    Friend WithEvents btnR18Browse As System.Windows.Forms.Button
    Friend WithEvents btnR20Browse As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnMFGDefault As System.Windows.Forms.Button
    Friend WithEvents btnMFGBrowse As System.Windows.Forms.Button
    Friend WithEvents btnSymCatDefault As System.Windows.Forms.Button
    Friend WithEvents btnSymCatBrowse As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoBetaLocal As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBeta As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNormal As System.Windows.Forms.RadioButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
