Partial Class frmMain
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

    Friend WithEvents timEnd As System.Windows.Forms.Timer
    Friend WithEvents PBWin As System.Windows.Forms.PictureBox
    Friend WithEvents timShowWin As System.Windows.Forms.Timer
    Friend WithEvents timInitWin As System.Windows.Forms.Timer
    Friend WithEvents timAnim As System.Windows.Forms.Timer
    Friend WithEvents picAnim As System.Windows.Forms.PictureBox
    Friend WithEvents timInitField As System.Windows.Forms.Timer


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.timEnd = New System.Windows.Forms.Timer(Me.components)
        Me.PBWin = New System.Windows.Forms.PictureBox()
        Me.timShowWin = New System.Windows.Forms.Timer(Me.components)
        Me.timInitWin = New System.Windows.Forms.Timer(Me.components)
        Me.timAnim = New System.Windows.Forms.Timer(Me.components)
        Me.picAnim = New System.Windows.Forms.PictureBox()
        Me.timInitField = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'timEnd
        '
        Me.timEnd.Interval = 2000
        '
        'PBWin
        '
        Me.PBWin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PBWin.BackColor = System.Drawing.Color.Transparent
        Me.PBWin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PBWin.Enabled = False
        Me.PBWin.Location = New System.Drawing.Point(208, 144)
        Me.PBWin.Name = "PBWin"
        Me.PBWin.Size = New System.Drawing.Size(592, 472)
        Me.PBWin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBWin.TabIndex = 16
        Me.PBWin.TabStop = False
        Me.PBWin.Visible = False
        '
        'timShowWin
        '
        Me.timShowWin.Interval = 2700
        '
        'timInitWin
        '
        Me.timInitWin.Interval = 1500
        '
        'timAnim
        '
        Me.timAnim.Enabled = True
        Me.timAnim.Interval = 56
        '
        'picAnim
        '
        Me.picAnim.BackColor = System.Drawing.Color.Transparent
        Me.picAnim.Location = New System.Drawing.Point(0, 0)
        Me.picAnim.Name = "picAnim"
        Me.picAnim.Size = New System.Drawing.Size(1024, 768)
        Me.picAnim.TabIndex = 17
        Me.picAnim.TabStop = False
        '
        'timInitField
        '
        Me.timInitField.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightSkyBlue
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.PBWin)
        Me.Controls.Add(Me.picAnim)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dorrorix - Shapes and Colors"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
