' A form that opens an image into a picture box, lets the user drag a dashed rubber-band frame
' over it and crops the picture to that area, with one level of undo. A drag runs in order:
' MouseDown records the start, MouseMove redraws the frame, and MouseUp erases it and records the
' end. The Crop button then orders the two corners and copies that pixel area into a new bitmap.
' The picture shown before the last crop is kept for Undo, which puts it back and enables cropping
' again.
Partial Public Class form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The two rubber-band corners are in screen coordinates, because DrawReversibleFrame draws on
    ''' the screen; the anchor is set on MouseDown and the moving corner follows the pointer.
    ''' </summary>
    Private m_RubberPoint1 As Point
    Private m_RubberPoint2 As Point
    ''' <summary>
    ''' While True, MouseMove redraws the frame; it is set on MouseDown and cleared on MouseUp.
    ''' </summary>
    Private sel_tracking As Boolean = False
    Private startX As Point
    Private startY As Point
    Private endX As Point
    Private endY As Point
    ''' <summary>
    ''' Press and release positions in picture-box client coordinates; they become the crop corners.
    ''' </summary>
    Dim downX As Integer = 0
    Dim downY As Integer = 0
    Dim upX As Integer = 0
    Dim upY As Integer = 0
    Dim upperLeftX As Integer = 0
    Dim upperLeftY As Integer = 0
    Dim lowerRightX As Integer = 0
    Dim lowerRightY As Integer = 0

    <STAThread()> _
    Shared Sub Main()
        Application.Run(New form1())
    End Sub

    Dim sel_selection As Rectangle

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        With Me.OpenFileDialog1
            .InitialDirectory = "C:\"
            .Filter = "All Image Formats (*.bmp;*.jpg;*.jpeg;*.gif;*.tif)|*.bmp;*.jpg;*.jpeg;*.gif;*.tif|Bitmaps (*.bmp)|*.bmp|GIFs (*.gif)|*.gif|JPEGs (*.jpg)|*.jpg;*.jpeg|TIFs (*.tif)|*.tif"
            .FilterIndex = 1
        End With
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            With Me.PictureBox1
                .Width = Me.PictureBox1.Width
                .Height = Me.PictureBox1.Height
                ' Image.FromFile keeps the file locked until the image is disposed, so a 32-bit copy is
                ' shown and the file is let go. Mono paints nothing for the 24-bit image of a BMP or JPEG.
                Using fileImage As Image = Image.FromFile(OpenFileDialog1.FileName)
                    .Image = New Bitmap(fileImage)
                End Using
                .SizeMode = PictureBoxSizeMode.Normal
                ' The box is sized to the image and SizeMode is Normal, so a client coordinate
                ' from a mouse event is also a pixel coordinate in the image.
                .Width = PictureBox1.Image.Width
                .Height = PictureBox1.Image.Height
            End With
            ' No crop has been made on this picture yet, so Undo has nothing to put back.
            imgUndo = Nothing
        End If
        ' Cropping is enabled even when the dialog is cancelled; Undo then exits early because
        ' imgUndo is still Nothing.
        Me.PictureBox1.Visible = True
        Me.btnCrop.Enabled = True
        Me.btnUndo.Enabled = True
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If (PictureBox1.Image Is Nothing) = True Then
            Me.Close()
        Else
            Me.PictureBox1.Image.Dispose()
            Me.Close()
        End If
    End Sub

    Private Sub PictureBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover
        ' After an open or a crop the box matches the image, so this shows the picture's pixel
        ' size.
        ToolTip1.SetToolTip(PictureBox1, PictureBox1.Width & " X " & PictureBox1.Height)
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        sel_tracking = True 'this sets the boolean for the mouse events list below
        ' The pointer is held inside the picture box on screen until MouseUp, so the release point
        ' cannot leave the image.
        Cursor.Clip = PictureBox1.RectangleToScreen(PictureBox1.ClientRectangle)
        m_RubberPoint1 = Control.MousePosition
        m_RubberPoint2 = m_RubberPoint1
        Me.txtStartX.Text = e.X.ToString
        Me.txtStartY.Text = e.Y.ToString
        Me.downX = e.X
        Me.downY = e.Y

    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Cursor.Clip = Nothing
        sel_tracking = False
        ' Drawing the last frame again erases it.
        ControlPaint.DrawReversibleFrame(New Rectangle(Me.m_RubberPoint1.X, Me.m_RubberPoint1.Y, -(Me.m_RubberPoint1.X - Me.m_RubberPoint2.X), -(Me.m_RubberPoint1.Y - Me.m_RubberPoint2.Y)), Me.BackColor, FrameStyle.Dashed)
        Me.txtEndX.Text = e.X.ToString
        Me.txtEndY.Text = e.Y.ToString
        Me.upX = e.X
        Me.upY = e.Y
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If sel_tracking = True Then

            ' Drawing the frame at the old corner first erases it, then it is drawn at the new
            ' pointer position. For example, anchor (300,200) and pointer (350,260) give a 50 by
            ' 60 frame.
            Dim rectangle As New Rectangle(Me.m_RubberPoint1.X, Me.m_RubberPoint1.Y, -(Me.m_RubberPoint1.X - Me.m_RubberPoint2.X), -(Me.m_RubberPoint1.Y - Me.m_RubberPoint2.Y))
            ControlPaint.DrawReversibleFrame(rectangle, Me.BackColor, FrameStyle.Dashed)
            Me.m_RubberPoint2 = Control.MousePosition
            rectangle = New Rectangle(Me.m_RubberPoint1.X, Me.m_RubberPoint1.Y, -(Me.m_RubberPoint1.X - Me.m_RubberPoint2.X), -(Me.m_RubberPoint1.Y - Me.m_RubberPoint2.Y))
            ControlPaint.DrawReversibleFrame(rectangle, Me.BackColor, FrameStyle.Dashed)

        End If

    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        If (PictureBox1.Image Is Nothing) Then
            'no picture loaded for clearing
        Else
            Me.PictureBox1.Image.Dispose()
            Me.PictureBox1.Image = Nothing
            Me.PictureBox1.Visible = False
            Me.txtStartX.Text = ""
            Me.txtStartY.Text = ""
            Me.txtEndX.Text = ""
            Me.txtEndY.Text = ""

        End If


    End Sub

    ''' <summary>
    ''' The previous picture is kept undisposed for Undo, even if no crop is made below.
    ''' </summary>
    Private Sub btnCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrop.Click
        imgUndo = Me.PictureBox1.Image
        btnUndo.Enabled = True

        ' The corners are swapped so the upper-left holds the smaller values, equal ones
        ' included. For example, down (120,80) and up (40,30) give upper-left (40,30) and
        ' lower-right (120,80).
        If (Me.downX >= Me.upX And Me.downY >= Me.upY) Then
            Me.upperLeftX = Me.upX
            Me.upperLeftY = Me.upY
            Me.lowerRightX = Me.downX
            Me.lowerRightY = Me.downY
        ElseIf (Me.downX < Me.upX And Me.downY > Me.upY) Then
            Me.upperLeftX = Me.downX
            Me.upperLeftY = Me.upY
            Me.lowerRightX = Me.upX
            Me.lowerRightY = Me.downY
        ElseIf (Me.downX > Me.upX And Me.downY < Me.upY) Then
            Me.upperLeftX = Me.upX
            Me.upperLeftY = Me.downY
            Me.lowerRightX = Me.downX
            Me.lowerRightY = Me.upY
        Else
            Me.upperLeftX = Me.downX
            Me.upperLeftY = Me.downY
            Me.lowerRightX = Me.upX
            Me.lowerRightY = Me.upY
        End If

        Me.txtStartX.Text = Me.upperLeftX.ToString
        Me.txtStartY.Text = Me.upperLeftY.ToString
        Me.txtEndX.Text = Me.lowerRightX.ToString
        Me.txtEndY.Text = Me.lowerRightY.ToString

        Me.txtWidth.Text = (Me.lowerRightX - Me.upperLeftX).ToString
        Me.txtHeight.Text = (Me.lowerRightY - Me.upperLeftY).ToString

        Dim crop As New Rectangle(CInt(txtStartX.Text), CInt(txtStartY.Text), CInt(txtEndX.Text), CInt(txtEndY.Text))
        ' A click with no drag gives a zero width or height, which the Bitmap constructor refuses,
        ' and with no picture there is nothing to crop, so nothing is done then.
        If (PictureBox1.Image Is Nothing Or Me.lowerRightX = Me.upperLeftX Or Me.lowerRightY = Me.upperLeftY) Then Exit Sub
        ' The new bitmap has the selection's width and height. DrawImage copies the source area of
        ' the picture to its origin.
        Dim cropped As New Bitmap(CInt(txtWidth.Text), CInt(txtHeight.Text))
        Dim g As Graphics = Graphics.FromImage(cropped)

        g.DrawImage(PictureBox1.Image, 0, 0, crop, GraphicsUnit.Pixel)
        g.Dispose()
        ' The box is resized to the cropped image so click coordinates keep matching pixels for
        ' the next selection.
        Me.PictureBox1.Height = cropped.Height
        Me.PictureBox1.Width = cropped.Width
        Me.PictureBox1.Image = cropped

        txtStartX.Text = ""
        txtStartY.Text = ""
        txtEndX.Text = ""
        txtEndY.Text = ""

        sel_selection = Nothing
        ' Cropping stays disabled until Undo or File Open turns it back on.
        btnCrop.Enabled = False


    End Sub
    ''' <summary>
    ''' Holds the picture shown before the last crop; it is set to Nothing when a file is opened.
    ''' </summary>
    Dim imgUndo As Image
    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        If (imgUndo Is Nothing) Then Exit Sub
        Me.PictureBox1.Image = imgUndo
        Me.PictureBox1.Height = imgUndo.Height
        Me.PictureBox1.Width = imgUndo.Width
        Me.btnUndo.Enabled = False
        txtStartX.Text = ""
        txtStartY.Text = ""
        txtEndX.Text = ""
        txtEndY.Text = ""
        txtHeight.Text = ""
        txtWidth.Text = ""
        ' Resetting the corners means a Crop with no new drag sees a zero-size selection and does
        ' nothing.
        Me.upX = 0
        Me.upY = 0
        Me.downX = 0
        Me.downY = 0
        Me.btnCrop.Enabled = True
    End Sub
End Class
