Partial Class frmResults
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
    Friend WithEvents listResults As CustomListView
    Friend WithEvents lblSearchWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents imgThumbnails As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.listResults = New CustomListView
        Me.lblSearchWeb = New System.Windows.Forms.LinkLabel
        Me.lblStatus = New System.Windows.Forms.Label
        Me.imgThumbnails = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'listResults
        '
        Me.listResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listResults.FullRowSelect = True
        Me.listResults.HideSelection = False
        Me.listResults.LargeImageList = Me.imgThumbnails
        Me.listResults.Location = New System.Drawing.Point(28, 52)
        Me.listResults.MultiSelect = False
        Me.listResults.Name = "listResults"
        Me.listResults.Size = New System.Drawing.Size(564, 324)
        Me.listResults.TabIndex = 0
        Me.listResults.View = System.Windows.Forms.View.Details
        '
        'lblSearchWeb
        '
        Me.lblSearchWeb.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchWeb.Location = New System.Drawing.Point(28, 16)
        Me.lblSearchWeb.Name = "lblSearchWeb"
        Me.lblSearchWeb.Size = New System.Drawing.Size(248, 20)
        Me.lblSearchWeb.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(28, 380)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(564, 16)
        Me.lblStatus.TabIndex = 2
        '
        'imgThumbnails
        '
        Me.imgThumbnails.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imgThumbnails.ImageSize = New System.Drawing.Size(96, 96)
        '
        'frmResults
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.listResults)
        Me.Controls.Add(Me.lblSearchWeb)
        Me.Controls.Add(Me.lblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Google Desktop Extreme Results"
        Me.ResumeLayout(False)

    End Sub

End Class
