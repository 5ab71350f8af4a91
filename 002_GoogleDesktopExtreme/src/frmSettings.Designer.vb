Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabSearch As System.Windows.Forms.TabPage
    Friend WithEvents tabView As System.Windows.Forms.TabPage
    Friend WithEvents tabBehavior As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents numDeskbar As System.Windows.Forms.NumericUpDown
    Friend WithEvents numFull As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRealTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCloseToTray As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkRealTime As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnResetURL As System.Windows.Forms.Button
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents chkThumbnails As System.Windows.Forms.CheckBox
    Friend WithEvents chkFullPath As System.Windows.Forms.CheckBox
    Friend WithEvents boxSkin As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkAttachedDrives As System.Windows.Forms.CheckBox
    Friend WithEvents tabAbout As System.Windows.Forms.TabPage
    Friend WithEvents lblSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents chkStartGDS As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkQuitGDS As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoHideSearchBox As System.Windows.Forms.CheckBox
    Friend WithEvents tabLog As System.Windows.Forms.TabPage
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableLogging As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyShowOnClick As System.Windows.Forms.CheckBox
    Friend WithEvents tabPartners As System.Windows.Forms.TabPage
    Friend WithEvents btnEmusic As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents grpEmusic As System.Windows.Forms.GroupBox
    Friend WithEvents btnPayPal As System.Windows.Forms.Button
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEmail As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDays As System.Windows.Forms.TextBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSettings))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabAbout = New System.Windows.Forms.TabPage
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox
        Me.btnPayPal = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblSupport = New System.Windows.Forms.LinkLabel
        Me.tabSearch = New System.Windows.Forms.TabPage
        Me.btnClear = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnResetURL = New System.Windows.Forms.Button
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.numDeskbar = New System.Windows.Forms.NumericUpDown
        Me.numFull = New System.Windows.Forms.NumericUpDown
        Me.numRealTime = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkRealTime = New System.Windows.Forms.CheckBox
        Me.tabBehavior = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkStartGDS = New System.Windows.Forms.CheckBox
        Me.chkCloseToTray = New System.Windows.Forms.CheckBox
        Me.chkQuitGDS = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkOnlyShowOnClick = New System.Windows.Forms.CheckBox
        Me.chkAutoHideSearchBox = New System.Windows.Forms.CheckBox
        Me.tabView = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDays = New System.Windows.Forms.TextBox
        Me.chkEmail = New System.Windows.Forms.CheckBox
        Me.chkFullPath = New System.Windows.Forms.CheckBox
        Me.boxSkin = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkAttachedDrives = New System.Windows.Forms.CheckBox
        Me.btnFont = New System.Windows.Forms.Button
        Me.chkThumbnails = New System.Windows.Forms.CheckBox
        Me.tabLog = New System.Windows.Forms.TabPage
        Me.chkEnableLogging = New System.Windows.Forms.CheckBox
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.tabPartners = New System.Windows.Forms.TabPage
        Me.grpEmusic = New System.Windows.Forms.GroupBox
        Me.btnEmusic = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.btnHelp = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.tabAbout.SuspendLayout()
        Me.tabSearch.SuspendLayout()
        CType(Me.numDeskbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRealTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBehavior.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabView.SuspendLayout()
        Me.tabLog.SuspendLayout()
        Me.tabPartners.SuspendLayout()
        Me.grpEmusic.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabAbout)
        Me.TabControl1.Controls.Add(Me.tabSearch)
        Me.TabControl1.Controls.Add(Me.tabBehavior)
        Me.TabControl1.Controls.Add(Me.tabView)
        Me.TabControl1.Controls.Add(Me.tabLog)
        Me.TabControl1.Controls.Add(Me.tabPartners)
        Me.TabControl1.Location = New System.Drawing.Point(0, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(360, 316)
        Me.TabControl1.TabIndex = 3
        '
        'tabAbout
        '
        Me.tabAbout.Controls.Add(Me.PictureBox1)
        Me.tabAbout.Controls.Add(Me.chkAutoUpdate)
        Me.tabAbout.Controls.Add(Me.btnPayPal)
        Me.tabAbout.Controls.Add(Me.Label7)
        Me.tabAbout.Controls.Add(Me.lblVersion)
        Me.tabAbout.Controls.Add(Me.Label11)
        Me.tabAbout.Controls.Add(Me.Label14)
        Me.tabAbout.Controls.Add(Me.lblSupport)
        Me.tabAbout.Location = New System.Drawing.Point(4, 22)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Size = New System.Drawing.Size(352, 290)
        Me.tabAbout.TabIndex = 3
        Me.tabAbout.Text = "About"
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoUpdate.Checked = True
        Me.chkAutoUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoUpdate.Location = New System.Drawing.Point(8, 260)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(340, 24)
        Me.chkAutoUpdate.TabIndex = 85
        Me.chkAutoUpdate.Text = "Periodically Check for Updates"
        '
        'btnPayPal
        '
        Me.btnPayPal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnPayPal.BackgroundImage = CType(resources.GetObject("btnPayPal.BackgroundImage"), System.Drawing.Image)
        Me.btnPayPal.Location = New System.Drawing.Point(140, 89)
        Me.btnPayPal.Name = "btnPayPal"
        Me.btnPayPal.Size = New System.Drawing.Size(62, 31)
        Me.btnPayPal.TabIndex = 84
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(8, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(340, 24)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "PayPal donations much appreciated!"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(152, 184)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 82
        Me.PictureBox1.TabStop = False
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.Location = New System.Drawing.Point(8, 8)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(340, 28)
        Me.lblVersion.TabIndex = 78
        Me.lblVersion.Text = "Google Desktop Extreme"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Location = New System.Drawing.Point(8, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(340, 24)
        Me.Label11.TabIndex = 79
        Me.Label11.Text = "Copyright 2005-2006, Jordan Blake"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Location = New System.Drawing.Point(8, 128)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(340, 24)
        Me.Label14.TabIndex = 81
        Me.Label14.Text = "For support, please visit:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSupport
        '
        Me.lblSupport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSupport.BackColor = System.Drawing.Color.Transparent
        Me.lblSupport.LinkColor = System.Drawing.Color.DimGray
        Me.lblSupport.Location = New System.Drawing.Point(8, 152)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.Size = New System.Drawing.Size(340, 24)
        Me.lblSupport.TabIndex = 80
        Me.lblSupport.TabStop = True
        Me.lblSupport.Text = "www.sampleapps.example/support.htm"
        Me.lblSupport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabSearch
        '
        Me.tabSearch.Controls.Add(Me.btnClear)
        Me.tabSearch.Controls.Add(Me.Label3)
        Me.tabSearch.Controls.Add(Me.Label2)
        Me.tabSearch.Controls.Add(Me.Label1)
        Me.tabSearch.Controls.Add(Me.btnResetURL)
        Me.tabSearch.Controls.Add(Me.txtURL)
        Me.tabSearch.Controls.Add(Me.Label5)
        Me.tabSearch.Controls.Add(Me.numDeskbar)
        Me.tabSearch.Controls.Add(Me.numFull)
        Me.tabSearch.Controls.Add(Me.numRealTime)
        Me.tabSearch.Controls.Add(Me.Label9)
        Me.tabSearch.Controls.Add(Me.chkRealTime)
        Me.tabSearch.Location = New System.Drawing.Point(4, 22)
        Me.tabSearch.Name = "tabSearch"
        Me.tabSearch.Size = New System.Drawing.Size(352, 290)
        Me.tabSearch.TabIndex = 0
        Me.tabSearch.Text = "Search"
        '
        'btnClear
        '
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Location = New System.Drawing.Point(132, 180)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(48, 20)
        Me.btnClear.TabIndex = 76
        Me.btnClear.Text = "Clear"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 23)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "Clear Auto-Complete:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "Full Results:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 23)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Real-Time Results:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnResetURL
        '
        Me.btnResetURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResetURL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnResetURL.Location = New System.Drawing.Point(296, 124)
        Me.btnResetURL.Name = "btnResetURL"
        Me.btnResetURL.Size = New System.Drawing.Size(48, 20)
        Me.btnResetURL.TabIndex = 5
        Me.btnResetURL.Text = "Reset"
        '
        'txtURL
        '
        Me.txtURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtURL.Location = New System.Drawing.Point(8, 148)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(336, 20)
        Me.txtURL.TabIndex = 4
        Me.txtURL.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(164, 23)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "Google Desktop Search URL:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numDeskbar
        '
        Me.numDeskbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numDeskbar.Location = New System.Drawing.Point(112, 92)
        Me.numDeskbar.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDeskbar.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDeskbar.Name = "numDeskbar"
        Me.numDeskbar.Size = New System.Drawing.Size(64, 20)
        Me.numDeskbar.TabIndex = 3
        Me.numDeskbar.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'numFull
        '
        Me.numFull.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numFull.Location = New System.Drawing.Point(112, 64)
        Me.numFull.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numFull.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFull.Name = "numFull"
        Me.numFull.Size = New System.Drawing.Size(64, 20)
        Me.numFull.TabIndex = 2
        Me.numFull.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'numRealTime
        '
        Me.numRealTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numRealTime.Location = New System.Drawing.Point(112, 36)
        Me.numRealTime.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numRealTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRealTime.Name = "numRealTime"
        Me.numRealTime.Size = New System.Drawing.Size(64, 20)
        Me.numRealTime.TabIndex = 1
        Me.numRealTime.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 23)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "Deskbar Results:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkRealTime
        '
        Me.chkRealTime.Checked = True
        Me.chkRealTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRealTime.Location = New System.Drawing.Point(8, 8)
        Me.chkRealTime.Name = "chkRealTime"
        Me.chkRealTime.Size = New System.Drawing.Size(168, 24)
        Me.chkRealTime.TabIndex = 0
        Me.chkRealTime.Text = "Enable Real-Time Searching"
        '
        'tabBehavior
        '
        Me.tabBehavior.Controls.Add(Me.GroupBox2)
        Me.tabBehavior.Controls.Add(Me.GroupBox1)
        Me.tabBehavior.Location = New System.Drawing.Point(4, 22)
        Me.tabBehavior.Name = "tabBehavior"
        Me.tabBehavior.Size = New System.Drawing.Size(352, 290)
        Me.tabBehavior.TabIndex = 2
        Me.tabBehavior.Text = "Behavior"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkStartGDS)
        Me.GroupBox2.Controls.Add(Me.chkCloseToTray)
        Me.GroupBox2.Controls.Add(Me.chkQuitGDS)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 92)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(340, 108)
        Me.GroupBox2.TabIndex = 78
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Startup and Exit"
        '
        'chkStartGDS
        '
        Me.chkStartGDS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkStartGDS.Checked = True
        Me.chkStartGDS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStartGDS.Location = New System.Drawing.Point(8, 48)
        Me.chkStartGDS.Name = "chkStartGDS"
        Me.chkStartGDS.Size = New System.Drawing.Size(328, 24)
        Me.chkStartGDS.TabIndex = 73
        Me.chkStartGDS.Text = "Start GDS Automatically if Needed"
        '
        'chkCloseToTray
        '
        Me.chkCloseToTray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCloseToTray.Checked = True
        Me.chkCloseToTray.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCloseToTray.Location = New System.Drawing.Point(8, 20)
        Me.chkCloseToTray.Name = "chkCloseToTray"
        Me.chkCloseToTray.Size = New System.Drawing.Size(328, 24)
        Me.chkCloseToTray.TabIndex = 72
        Me.chkCloseToTray.Text = "Close Button Sends to System Tray"
        '
        'chkQuitGDS
        '
        Me.chkQuitGDS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuitGDS.Location = New System.Drawing.Point(8, 76)
        Me.chkQuitGDS.Name = "chkQuitGDS"
        Me.chkQuitGDS.Size = New System.Drawing.Size(328, 24)
        Me.chkQuitGDS.TabIndex = 74
        Me.chkQuitGDS.Text = "Quit GDS after Desktop Extreme Exit"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkOnlyShowOnClick)
        Me.GroupBox1.Controls.Add(Me.chkAutoHideSearchBox)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(340, 76)
        Me.GroupBox1.TabIndex = 77
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search Box"
        '
        'chkOnlyShowOnClick
        '
        Me.chkOnlyShowOnClick.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOnlyShowOnClick.Location = New System.Drawing.Point(8, 48)
        Me.chkOnlyShowOnClick.Name = "chkOnlyShowOnClick"
        Me.chkOnlyShowOnClick.Size = New System.Drawing.Size(328, 24)
        Me.chkOnlyShowOnClick.TabIndex = 76
        Me.chkOnlyShowOnClick.Text = "Only Show Search Box When Tray Icon is Clicked"
        '
        'chkAutoHideSearchBox
        '
        Me.chkAutoHideSearchBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoHideSearchBox.Checked = True
        Me.chkAutoHideSearchBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoHideSearchBox.Location = New System.Drawing.Point(8, 20)
        Me.chkAutoHideSearchBox.Name = "chkAutoHideSearchBox"
        Me.chkAutoHideSearchBox.Size = New System.Drawing.Size(328, 24)
        Me.chkAutoHideSearchBox.TabIndex = 75
        Me.chkAutoHideSearchBox.Text = "Auto-hide Search Box After a Short Delay"
        '
        'tabView
        '
        Me.tabView.Controls.Add(Me.Label4)
        Me.tabView.Controls.Add(Me.txtDays)
        Me.tabView.Controls.Add(Me.chkEmail)
        Me.tabView.Controls.Add(Me.chkFullPath)
        Me.tabView.Controls.Add(Me.boxSkin)
        Me.tabView.Controls.Add(Me.Label6)
        Me.tabView.Controls.Add(Me.chkAttachedDrives)
        Me.tabView.Controls.Add(Me.btnFont)
        Me.tabView.Controls.Add(Me.chkThumbnails)
        Me.tabView.Location = New System.Drawing.Point(4, 22)
        Me.tabView.Name = "tabView"
        Me.tabView.Size = New System.Drawing.Size(352, 290)
        Me.tabView.TabIndex = 1
        Me.tabView.Text = "View"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 23)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "Date Filter Days:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDays
        '
        Me.txtDays.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDays.Location = New System.Drawing.Point(116, 136)
        Me.txtDays.Name = "txtDays"
        Me.txtDays.Size = New System.Drawing.Size(48, 20)
        Me.txtDays.TabIndex = 74
        Me.txtDays.Text = "30"
        '
        'chkEmail
        '
        Me.chkEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEmail.Location = New System.Drawing.Point(8, 108)
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.Size = New System.Drawing.Size(340, 24)
        Me.chkEmail.TabIndex = 3
        Me.chkEmail.Text = "Open Emails in Default Application"
        '
        'chkFullPath
        '
        Me.chkFullPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFullPath.Location = New System.Drawing.Point(8, 8)
        Me.chkFullPath.Name = "chkFullPath"
        Me.chkFullPath.Size = New System.Drawing.Size(340, 28)
        Me.chkFullPath.TabIndex = 0
        Me.chkFullPath.Text = "Show Complete Folder Paths"
        '
        'boxSkin
        '
        Me.boxSkin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.boxSkin.Location = New System.Drawing.Point(44, 196)
        Me.boxSkin.Name = "boxSkin"
        Me.boxSkin.Size = New System.Drawing.Size(192, 20)
        Me.boxSkin.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 196)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 23)
        Me.Label6.TabIndex = 75
        Me.Label6.Text = "Skin:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAttachedDrives
        '
        Me.chkAttachedDrives.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAttachedDrives.Location = New System.Drawing.Point(8, 40)
        Me.chkAttachedDrives.Name = "chkAttachedDrives"
        Me.chkAttachedDrives.Size = New System.Drawing.Size(340, 28)
        Me.chkAttachedDrives.TabIndex = 1
        Me.chkAttachedDrives.Text = "Show Only Results From Attached Drives"
        '
        'btnFont
        '
        Me.btnFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFont.Location = New System.Drawing.Point(248, 196)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(96, 23)
        Me.btnFont.TabIndex = 6
        Me.btnFont.Text = "Results Font..."
        '
        'chkThumbnails
        '
        Me.chkThumbnails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkThumbnails.Checked = True
        Me.chkThumbnails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkThumbnails.Location = New System.Drawing.Point(8, 72)
        Me.chkThumbnails.Name = "chkThumbnails"
        Me.chkThumbnails.Size = New System.Drawing.Size(340, 32)
        Me.chkThumbnails.TabIndex = 2
        Me.chkThumbnails.Text = "Automatically Show Thumbnails For Images Group"
        '
        'tabLog
        '
        Me.tabLog.Controls.Add(Me.chkEnableLogging)
        Me.tabLog.Controls.Add(Me.txtLog)
        Me.tabLog.Location = New System.Drawing.Point(4, 22)
        Me.tabLog.Name = "tabLog"
        Me.tabLog.Size = New System.Drawing.Size(352, 290)
        Me.tabLog.TabIndex = 4
        Me.tabLog.Text = "Log"
        '
        'chkEnableLogging
        '
        Me.chkEnableLogging.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnableLogging.Location = New System.Drawing.Point(6, 6)
        Me.chkEnableLogging.Name = "chkEnableLogging"
        Me.chkEnableLogging.Size = New System.Drawing.Size(340, 24)
        Me.chkEnableLogging.TabIndex = 73
        Me.chkEnableLogging.Text = "Enable Logging"
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(4, 30)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(344, 256)
        Me.txtLog.TabIndex = 0
        Me.txtLog.Text = ""
        Me.txtLog.WordWrap = False
        '
        'tabPartners
        '
        Me.tabPartners.Controls.Add(Me.grpEmusic)
        Me.tabPartners.Location = New System.Drawing.Point(4, 22)
        Me.tabPartners.Name = "tabPartners"
        Me.tabPartners.Size = New System.Drawing.Size(352, 290)
        Me.tabPartners.TabIndex = 5
        Me.tabPartners.Text = "Partners"
        '
        'grpEmusic
        '
        Me.grpEmusic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEmusic.Controls.Add(Me.btnEmusic)
        Me.grpEmusic.Controls.Add(Me.Label8)
        Me.grpEmusic.Location = New System.Drawing.Point(6, 7)
        Me.grpEmusic.Name = "grpEmusic"
        Me.grpEmusic.Size = New System.Drawing.Size(341, 274)
        Me.grpEmusic.TabIndex = 2
        Me.grpEmusic.TabStop = False
        Me.grpEmusic.Text = "eMusic"
        '
        'btnEmusic
        '
        Me.btnEmusic.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnEmusic.BackgroundImage = CType(resources.GetObject("btnEmusic.BackgroundImage"), System.Drawing.Image)
        Me.btnEmusic.Location = New System.Drawing.Point(82, 86)
        Me.btnEmusic.Name = "btnEmusic"
        Me.btnEmusic.Size = New System.Drawing.Size(175, 88)
        Me.btnEmusic.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(11, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(323, 59)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "eMusic Rocks! Sign up for a free trial at eMusic, and get 50 free mp3s to keep.  " & _
            " Lots of great indie bands and reviews. 100% iPod compatible, of course. Click th" & _
            "e logo to get started."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(8, 328)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApply.Location = New System.Drawing.Point(96, 328)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(184, 328)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Close"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Location = New System.Drawing.Point(272, 328)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "Help"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 358)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(236, 288)
        Me.Name = "frmSettings"
        Me.Text = "Google Desktop Extreme Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.tabAbout.ResumeLayout(False)
        Me.tabSearch.ResumeLayout(False)
        CType(Me.numDeskbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRealTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBehavior.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tabView.ResumeLayout(False)
        Me.tabLog.ResumeLayout(False)
        Me.tabPartners.ResumeLayout(False)
        Me.grpEmusic.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
