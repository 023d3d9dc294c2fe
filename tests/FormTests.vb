''' <summary>
''' Exercises the picture-cropping window form1 as a user would, through its menus, buttons, mouse
''' events and File &gt; Open dialog, and then checks its controls, text boxes and pixels. The
''' constructor draws a 200 x 150 BMP of four coloured quarters and shows a new form1, and Dispose
''' disposes that form. xUnit builds a fresh instance for each test, so every test starts with an
''' empty window. OpenWith loads the picture, Drag and Raise feed mouse input, and Colors and Boxes
''' read results back. Every drag, crop or undo test calls OpenWith first.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ' Drawn here: four 100 x 75 quarters, red and blue above, lime and yellow below, in 24 bits
    ' as Image.FromFile gives for a BMP.
    Private ReadOnly picturePath As String = Path.Combine(Path.GetTempPath(), "PictureboxCordsTest.bmp")
    Private ReadOnly form As New form1()
    ''' <summary>
    ''' The colours are built from plain ARGB values because Color.Equals also compares whether a
    ''' colour is named, and GetPixel returns unnamed colours that would not equal Color.Red and the
    ''' like.
    ''' </summary>
    Private Shared ReadOnly Red As Color = Color.FromArgb(255, 0, 0), Blue As Color = Color.FromArgb(0, 0, 255)
    Private Shared ReadOnly Lime As Color = Color.FromArgb(0, 255, 0), Yellow As Color = Color.FromArgb(255, 255, 0)

    Public Sub New()
        ' The quarters meet at x = 100 and y = 75, which the crop test relies on.
        Using picture As New Bitmap(200, 150, Imaging.PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(picture)
            g.FillRectangle(New SolidBrush(Red), 0, 0, 100, 75)
            g.FillRectangle(New SolidBrush(Blue), 100, 0, 100, 75)
            g.FillRectangle(New SolidBrush(Lime), 0, 75, 100, 75)
            g.FillRectangle(New SolidBrush(Yellow), 100, 75, 100, 75)
            picture.Save(picturePath, Imaging.ImageFormat.Bmp)
        End Using
        ' Showing the form and pumping messages creates its handles before any test clicks its
        ' menu or reads the screen.
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' Puts the file name into the File > Open dialog once it is up and presses its Open or
    ' Cancel button, as a person would.
    Private Sub OpenWith(fileName As String, button As String)
        ' A Windows Forms timer is started before the menu click because PerformClick does not
        ' return while the dialog is up, so the ticks are handled by the dialog's own message
        ' loop.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    ' The newest open form is taken as the dialog; while it is
                                    ' still the main form, the dialog has not appeared yet and the
                                    ' next tick tries again.
                                    Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                    If dialog Is form Then Return
                                    answer.Stop()
                                    ' The focused control is expected to be the file name box, and
                                    ' the button is found by its caption, so a caption other than
                                    ' "Open" or "Cancel" makes First throw.
                                    dialog.ActiveControl.Text = fileName
                                    dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                                End Sub
        answer.Start()
        form.mnuOpen.PerformClick()
        answer.Dispose()
        ' Lets the form finish the layout and painting that follow loading before the caller
        ' asserts.
        Application.DoEvents()
    End Sub

    ' Raises one of the picture box's mouse events, as Windows Forms does for the mouse.
    Private Sub Raise(eventName As String, e As EventArgs)
        ' Calls the protected OnMouseDown, OnMouseMove, OnMouseUp or OnMouseHover through
        ' reflection, which raises the event to PictureBox1's handlers without a real mouse.
        GetType(Control).GetMethod("On" & eventName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form.PictureBox1, {e})
    End Sub

    Private Sub Drag(downX As Integer, downY As Integer, upX As Integer, upY As Integer)
        Raise("MouseDown", New MouseEventArgs(MouseButtons.Left, 1, downX, downY, 0))
        ' One move at the midpoint, using integer division, so a drag from (30,20) to (150,120)
        ' passes through (90,70).
        Raise("MouseMove", New MouseEventArgs(MouseButtons.Left, 0, (downX + upX) \ 2, (downY + upY) \ 2, 0))
        Raise("MouseUp", New MouseEventArgs(MouseButtons.Left, 1, upX, upY, 0))
    End Sub

    ''' <summary>
    ''' GetPixel returns unnamed ARGB colours, which compare equal to the colour fields above.
    ''' </summary>
    Private Function Colors(picture As Bitmap, ParamArray points As Point()) As Color()
        Return points.Select(Function(p) picture.GetPixel(p.X, p.Y)).ToArray()
    End Function

    ''' <summary>
    ''' The order is start X, start Y, end X, end Y, width, height, and tests take the first four
    ''' for the drag coordinates.
    ''' </summary>
    Private Function Boxes() As String()
        Return {form.txtStartX.Text, form.txtStartY.Text, form.txtEndX.Text, form.txtEndY.Text, form.txtWidth.Text, form.txtHeight.Text}
    End Function

    <Fact>
    Public Sub MainShowsTheWindowAndExitEndsIt()
        Dim failure As Exception = Nothing
        ' Main runs its own message loop and does not return until the window closes, so this
        ' timer inspects the started window and then ends it through Exit.
        Dim look As New Timer With {.Interval = 200}
        AddHandler look.Tick, Sub()
                                  look.Stop()
                                  ' Last is used because the fixture's own form1 is also open.
                                  Dim started As form1 = Application.OpenForms.OfType(Of form1)().Last()
                                  Try
                                      Assert.Equal("Draw Selection Box", started.Text)
                                      Assert.Equal({"Open", "Clear", "Exit"}, started.MenuItem1.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
                                      Assert.Equal({"Crop", "Undo"}, {started.btnCrop.Text, started.btnUndo.Text})
                                      Assert.Equal(6, started.Controls.OfType(Of TextBox)().Count(Function(box) box.Visible))
                                      Assert.Same(started.Panel1, started.PictureBox1.Parent)
                                  Catch ex As Exception
                                      ' An assertion failure is held and rethrown after Main
                                      ' returns, so Exit still runs and the loop ends.
                                      failure = ex
                                  End Try
                                  started.mnuExit.PerformClick()
                              End Sub
        look.Start()
        form1.Main()
        look.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    <Fact>
    Public Sub OpenShowsThePictureAtItsOwnSizeAndCancelLoadsNothing()
        ' Cancel comes first, so the Null check proves that nothing was loaded before Open.
        OpenWith(picturePath, "Cancel")
        Assert.Null(form.PictureBox1.Image)

        OpenWith(picturePath, "Open")
        Assert.Equal(New Size(200, 150), form.PictureBox1.Image.Size)
        Assert.Equal(New Size(200, 150), form.PictureBox1.Size)
        Assert.Equal(PictureBoxSizeMode.Normal, form.PictureBox1.SizeMode)
        Assert.True(form.btnCrop.Enabled And form.btnUndo.Enabled)
        ' What the screen shows over the picture box, not just what it holds.
        form.Refresh()
        ' CopyFromScreen reads real screen pixels, so the window must be visible and uncovered,
        ' and the sample points sit at the centres of the four quarters.
        Using shot As New Bitmap(200, 150), g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(form.PictureBox1.PointToScreen(Point.Empty), Point.Empty, shot.Size)
            Assert.Equal({Red, Blue, Lime, Yellow}, Colors(shot, New Point(50, 30), New Point(150, 30), New Point(50, 110), New Point(150, 110)))
        End Using
    End Sub

    <Fact>
    Public Sub RestingOnThePictureTellsItsSize()
        OpenWith(picturePath, "Open")
        Raise("MouseHover", EventArgs.Empty)
        Assert.Equal("200 X 150", form.ToolTip1.GetToolTip(form.PictureBox1))
    End Sub

    <Fact>
    Public Sub DragShowsWhereTheButtonWentDownAndUp()
        OpenWith(picturePath, "Open")
        Drag(30, 20, 150, 120)
        Assert.Equal({"30", "20", "150", "120"}, Boxes().Take(4))
    End Sub

    <Theory>
    <InlineData(30, 20, 150, 120)>
    <InlineData(150, 120, 30, 20)>
    <InlineData(150, 20, 30, 120)>
    <InlineData(30, 120, 150, 20)>
    Public Sub CropKeepsExactlyTheSelectedPixelsWhicheverWayTheDragGoes(downX As Integer, downY As Integer, upX As Integer, upY As Integer)
        ' All four drag directions describe the same rectangle from (30,20) to (150,120), so the
        ' crop must come out the same each time.
        OpenWith(picturePath, "Open")
        Drag(downX, downY, upX, upY)
        form.btnCrop.PerformClick()

        Dim cropped As Bitmap = form.PictureBox1.Image
        ' The width is 150 - 30 = 120 and the height is 120 - 20 = 100. Cropped x 0 to 69 maps to
        ' source x 30 to 99 (red), cropped x 70 to source x 100 (blue), cropped y 55 to source y
        ' 75 (lime), and (119,99) to (149,119) (yellow).
        Assert.Equal(New Size(120, 100), cropped.Size)
        Assert.Equal(cropped.Size, form.PictureBox1.Size)
        Assert.Equal({"", "", "", "", "120", "100"}, Boxes())
        Assert.False(form.btnCrop.Enabled)
        ' The selection from (30,20) to (150,120) meets the quarters' edges at x = 100 and y = 75.
        Assert.Equal({Red, Red, Blue, Lime, Yellow}, Colors(cropped, New Point(0, 0), New Point(69, 54), New Point(70, 0), New Point(0, 55), New Point(119, 99)))
    End Sub

    <Fact>
    Public Sub CropAfterAClickWithNoDragKeepsThePicture()
        OpenWith(picturePath, "Open")
        Dim opened As Image = form.PictureBox1.Image
        ' Down and up at the same point give an empty selection.
        Drag(30, 20, 30, 20)
        form.btnCrop.PerformClick()

        Assert.Same(opened, form.PictureBox1.Image)
        Assert.True(form.btnCrop.Enabled)
    End Sub

    <Fact>
    Public Sub UndoBringsBackThePictureFromBeforeTheCrop()
        OpenWith(picturePath, "Open")
        Dim opened As Image = form.PictureBox1.Image
        Drag(30, 20, 150, 120)
        form.btnCrop.PerformClick()
        form.btnUndo.PerformClick()

        ' Same, not Equal, so Undo must bring back the very image object that Open loaded.
        Assert.Same(opened, form.PictureBox1.Image)
        Assert.Equal(New Size(200, 150), form.PictureBox1.Size)
        Assert.Equal({"", "", "", "", "", ""}, Boxes())
        Assert.True(form.btnCrop.Enabled)
        Assert.False(form.btnUndo.Enabled)
    End Sub

    <Fact>
    Public Sub UndoBeforeAnyCropOfTheOpenedPictureKeepsIt()
        ' Undo is pressed before any crop, then a crop is made, then the picture is reopened, so
        ' the final Undo must not reach back past the latest Open.
        OpenWith(picturePath, "Open")
        form.btnUndo.PerformClick()
        Drag(30, 20, 150, 120)
        form.btnCrop.PerformClick()
        OpenWith(picturePath, "Open")
        Dim opened As Image = form.PictureBox1.Image
        form.btnUndo.PerformClick()

        Assert.Same(opened, form.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub ClearDisposesThePictureAndHidesTheBox()
        OpenWith(picturePath, "Open")
        Dim opened As Image = form.PictureBox1.Image
        Drag(30, 20, 150, 120)
        form.mnuClear.PerformClick()

        ' A disposed GDI+ image throws ArgumentException on Width, which is how the test sees that
        ' Clear disposed the picture.
        Assert.Throws(Of ArgumentException)(Function() opened.Width)
        Assert.False(form.PictureBox1.Visible)
        Assert.Equal({"", "", "", ""}, Boxes().Take(4))
        ' Crop stays enabled and finds no picture left to cut.
        form.btnCrop.PerformClick()
        Assert.Null(form.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub ClearWithNoPictureChangesNothing()
        ' No picture is opened here, so Clear must leave the text boxes and the picture box alone.
        form.txtStartX.Text = "30"
        form.mnuClear.PerformClick()

        Assert.True(form.PictureBox1.Visible)
        Assert.Equal("30", form.txtStartX.Text)
    End Sub

    <Fact>
    Public Sub ExitDisposesThePictureAndClosesTheWindow()
        OpenWith(picturePath, "Open")
        Dim opened As Image = form.PictureBox1.Image
        form.mnuExit.PerformClick()

        ' As with Clear, reading Width proves that Exit disposed the loaded picture before
        ' closing.
        Assert.Throws(Of ArgumentException)(Function() opened.Width)
        Assert.True(form.IsDisposed)
    End Sub
End Class
