Partial Public Class form1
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

    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtEndY As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents txtEndX As System.Windows.Forms.TextBox
    Friend WithEvents btnCrop As System.Windows.Forms.Button
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtStartX As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStartY As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.btnCrop = New System.Windows.Forms.Button
        Me.btnUndo = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtStartX = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtStartY = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtEndX = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtHeight = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtEndY = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1})
        Me.Panel1.Location = New System.Drawing.Point(146, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(523, 386)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(64, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(291, 306)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpen, Me.mnuClear, Me.mnuExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 0
        Me.mnuOpen.Text = "Open"
        '
        'mnuClear
        '
        Me.mnuClear.Index = 1
        Me.mnuClear.Text = "Clear"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.Text = "Exit"
        '
        'btnCrop
        '
        Me.btnCrop.Location = New System.Drawing.Point(74, 35)
        Me.btnCrop.Name = "btnCrop"
        Me.btnCrop.Size = New System.Drawing.Size(61, 28)
        Me.btnCrop.TabIndex = 1
        Me.btnCrop.Text = "Crop"
        '
        'btnUndo
        '
        Me.btnUndo.Location = New System.Drawing.Point(78, 77)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(59, 35)
        Me.btnUndo.TabIndex = 2
        Me.btnUndo.Text = "Undo"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 133)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 11)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "MouseDown X"
        '
        'txtStartX
        '
        Me.txtStartX.Location = New System.Drawing.Point(0, 155)
        Me.txtStartX.Name = "txtStartX"
        Me.txtStartX.Size = New System.Drawing.Size(74, 20)
        Me.txtStartX.TabIndex = 4
        Me.txtStartX.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 182)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "MouseDown Y"
        '
        'txtStartY
        '
        Me.txtStartY.Location = New System.Drawing.Point(3, 207)
        Me.txtStartY.Name = "txtStartY"
        Me.txtStartY.Size = New System.Drawing.Size(75, 20)
        Me.txtStartY.TabIndex = 6
        Me.txtStartY.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 241)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "MouseUp X"
        '
        'txtEndX
        '
        Me.txtEndX.Location = New System.Drawing.Point(4, 263)
        Me.txtEndX.Name = "txtEndX"
        Me.txtEndX.Size = New System.Drawing.Size(66, 20)
        Me.txtEndX.TabIndex = 8
        Me.txtEndX.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 419)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "New Height"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(0, 447)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(72, 20)
        Me.txtHeight.TabIndex = 10
        Me.txtHeight.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 367)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "New Width"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(3, 390)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(68, 20)
        Me.txtWidth.TabIndex = 12
        Me.txtWidth.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(7, 298)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 18)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "MouseUp Y"
        '
        'txtEndY
        '
        Me.txtEndY.Location = New System.Drawing.Point(8, 334)
        Me.txtEndY.Name = "txtEndY"
        Me.txtEndY.Size = New System.Drawing.Size(60, 20)
        Me.txtEndY.TabIndex = 14
        Me.txtEndY.Text = ""
        '
        'form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(697, 484)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtEndY, Me.Label6, Me.txtWidth, Me.Label5, Me.txtHeight, Me.Label4, Me.txtEndX, Me.Label3, Me.txtStartY, Me.Label2, Me.txtStartX, Me.Label1, Me.btnUndo, Me.btnCrop, Me.Panel1})
        Me.Menu = Me.MainMenu1
        Me.Name = "form1"
        Me.Text = "Draw Selection Box"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
