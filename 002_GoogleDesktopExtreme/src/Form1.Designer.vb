Partial Class Form1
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
    'It can be modified using the Windows Form Designer.  Do not modify it using the code editor.
    Friend WithEvents txtQuery As System.Windows.Forms.TextBox
    Friend WithEvents notify As System.Windows.Forms.NotifyIcon
    Friend WithEvents context As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents tmrHide As System.Windows.Forms.Timer
    Friend WithEvents boxAuto As System.Windows.Forms.ListBox
    Friend WithEvents tmrRealTime As System.Windows.Forms.Timer
    Friend WithEvents tmrInactivity As System.Windows.Forms.Timer
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents tmrQuitSearch As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.txtQuery = New System.Windows.Forms.TextBox
        Me.notify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.context = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tmrHide = New System.Windows.Forms.Timer(Me.components)
        Me.boxAuto = New System.Windows.Forms.ListBox
        Me.tmrRealTime = New System.Windows.Forms.Timer(Me.components)
        Me.tmrInactivity = New System.Windows.Forms.Timer(Me.components)
        Me.tmrQuitSearch = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtQuery
        '
        Me.txtQuery.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtQuery.BackColor = System.Drawing.Color.White
        Me.txtQuery.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuery.Location = New System.Drawing.Point(36, 4)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(120, 20)
        Me.txtQuery.TabIndex = 0
        Me.txtQuery.TabStop = False
        Me.txtQuery.Text = ""
        '
        'notify
        '
        Me.notify.ContextMenu = Me.context
        Me.notify.Icon = CType(resources.GetObject("notify.Icon"), System.Drawing.Icon)
        Me.notify.Text = "Google Desktop Extreme"
        Me.notify.Visible = True
        '
        'context
        '
        Me.context.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3, Me.MenuItem4, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Go to JalveVio.com"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "Settings..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "Exit Google Desktop Extreme"
        '
        'tmrHide
        '
        Me.tmrHide.Interval = 10000
        '
        'boxAuto
        '
        Me.boxAuto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.boxAuto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.boxAuto.Location = New System.Drawing.Point(36, 26)
        Me.boxAuto.Name = "boxAuto"
        Me.boxAuto.Size = New System.Drawing.Size(120, 28)
        Me.boxAuto.TabIndex = 6
        Me.boxAuto.TabStop = False
        '
        'tmrRealTime
        '
        Me.tmrRealTime.Interval = 150
        '
        'tmrInactivity
        '
        Me.tmrInactivity.Interval = 400
        '
        'tmrQuitSearch
        '
        Me.tmrQuitSearch.Interval = 20
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(192, 56)
        Me.ContextMenu = Me.context
        Me.Controls.Add(Me.txtQuery)
        Me.Controls.Add(Me.boxAuto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.Text = "Google Desktop Extreme"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
