<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.LbClose = New System.Windows.Forms.Label()
        Me.LbExit = New System.Windows.Forms.Label()
        Me.LbStart = New System.Windows.Forms.Label()
        Me.LbInstallPath = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LbClose
        '
        Me.LbClose.BackColor = System.Drawing.Color.Transparent
        Me.LbClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LbClose.Image = Global.AHOB_XL_Kurulumu.My.Resources.Resources.xlsetup_close_normal
        Me.LbClose.Location = New System.Drawing.Point(727, 27)
        Me.LbClose.Name = "LbClose"
        Me.LbClose.Size = New System.Drawing.Size(44, 44)
        Me.LbClose.TabIndex = 0
        '
        'LbExit
        '
        Me.LbExit.BackColor = System.Drawing.Color.Transparent
        Me.LbExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LbExit.Image = Global.AHOB_XL_Kurulumu.My.Resources.Resources.xlsetup_exit_normal
        Me.LbExit.Location = New System.Drawing.Point(20, 370)
        Me.LbExit.Name = "LbExit"
        Me.LbExit.Size = New System.Drawing.Size(200, 60)
        Me.LbExit.TabIndex = 0
        '
        'LbStart
        '
        Me.LbStart.BackColor = System.Drawing.Color.Transparent
        Me.LbStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LbStart.Image = Global.AHOB_XL_Kurulumu.My.Resources.Resources.xlsetup_start_normal
        Me.LbStart.Location = New System.Drawing.Point(580, 370)
        Me.LbStart.Name = "LbStart"
        Me.LbStart.Size = New System.Drawing.Size(200, 60)
        Me.LbStart.TabIndex = 0
        '
        'LbInstallPath
        '
        Me.LbInstallPath.BackColor = System.Drawing.Color.Transparent
        Me.LbInstallPath.ForeColor = System.Drawing.Color.White
        Me.LbInstallPath.Location = New System.Drawing.Point(268, 278)
        Me.LbInstallPath.Name = "LbInstallPath"
        Me.LbInstallPath.Size = New System.Drawing.Size(488, 23)
        Me.LbInstallPath.TabIndex = 1
        Me.LbInstallPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.AHOB_XL_Kurulumu.My.Resources.Resources.xlsetup_bg
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.LbInstallPath)
        Me.Controls.Add(Me.LbStart)
        Me.Controls.Add(Me.LbExit)
        Me.Controls.Add(Me.LbClose)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AHOB XL Kurulumu"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LbClose As Label
    Friend WithEvents LbExit As Label
    Friend WithEvents LbStart As Label
    Friend WithEvents LbInstallPath As Label
End Class
