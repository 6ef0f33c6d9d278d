''' <summary>
''' Each test opens the real Form1 under X and works it as a user would: through its menus, its
''' handlers and, where the path runs through ButtonEx1 or a dialog, real keys from xdotool.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of this class for every test, so each test gets its own Form1.
    ''' The constructor shows it and Dispose releases it.
    ''' </summary>
    Private ReadOnly f As New kakusyuku.Form1

    Public Sub New()
        ' Form1 looks up shu.wav and prin.wav in the current folder, beside kakusyuku.exe.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        ' Show is followed by Pump(100) so the form's startup and layout messages are handled
        ' before a test reads any control.
        f.Show()
        Pump(100)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
    End Sub

    Private Shared Sub Pump(ms As Integer)
        ' The loop is a Do…Loop While, so it pumps at least once even for 0 ms. Pump(300) runs
        ' about thirty rounds of DoEvents with a 10 ms sleep in each.
        Dim till = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < till
    End Sub

    ''' <summary>Real input from xdotool. X hands keys to the window under the pointer, so the pointer
    ''' rests on a bare spot of the form first. A dialog's own loop takes its keys: no pumping then.</summary>
    Private Sub Xdo(args As String, Optional wait As Boolean = True)
        ' PointToScreen turns the client point into screen coordinates, so the pointer lands on
        ' the same spot of the form wherever the window sits.
        Dim at = f.PointToScreen(New Point(5, 70))
        Diagnostics.Process.Start("xdotool", "mousemove " & at.X & " " & at.Y).WaitForExit()
        ' WaitForExit makes sure xdotool has sent its input before the method pumps or returns.
        Diagnostics.Process.Start("xdotool", args).WaitForExit()
        If wait Then Pump(300)
    End Sub

    Private Sub Raise(name As String, Optional e As EventArgs = Nothing)
        ' Calls a non-public instance handler of Form1 by its exact name, with the form as sender
        ' and the given args, or EventArgs.Empty if none are given. A misspelt name makes
        ' GetMethod return Nothing, and Invoke then throws.
        GetType(kakusyuku.Form1).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {f, If(e, EventArgs.Empty)})
    End Sub

    Private Shared Function Mouse(x As Integer, y As Integer) As MouseEventArgs
        ' A single left click with no wheel delta, at the given client point.
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' <summary>Runs act and hands the dialog that it brings up to answer.</summary>
    Private Sub OnDialog(act As Action, answer As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, so it still fires while act sits inside
        ' the dialog's modal loop. The 300 ms interval gives the dialog time to open.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms
                                   If o IsNot f Then
                                       ' The timer stops before answer runs, so the dialog is
                                       ' answered only once even though its loop keeps pumping.
                                       t.Stop()
                                       answer(o)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        ' act blocks until the dialog closes. Stopping the timer again afterwards covers the case
        ' where no dialog appeared, so a later Pump cannot fire it.
        act()
        t.Stop()
    End Sub

    ''' <summary>Runs act, closes the message box it brings and returns that box's caption.</summary>
    Private Function Answer(act As Action) As String
        Dim caption As String = Nothing
        OnDialog(act, Sub(box)
                          ' Text of a message box is its caption. If no box opens, caption stays
                          ' Nothing.
                          caption = box.Text
                          box.Close()
                      End Sub)
        Return caption
    End Function

    ''' <summary>A PNG file of the given size, black on the left half and white on the right.</summary>
    Private Shared Function MakeImage(w As Integer, h As Integer) As String
        ' The name comes from the size, so equal sizes reuse one file. For example, 120 and 90
        ' give kakusyuku-120x90.png in the temp folder.
        Dim p = Path.Combine(Path.GetTempPath(), "kakusyuku-" & w & "x" & h & ".png")
        Using b As New Bitmap(w, h), g = Graphics.FromImage(b)
            g.Clear(Color.White)
            ' Integer division sets the black half. For w = 8 the four left columns are black. The
            ' hard edge gives the scaling modes something to differ on.
            g.FillRectangle(Brushes.Black, 0, 0, w \ 2, h)
            b.Save(p, ImageFormat.Png)
        End Using
        Return p
    End Function

    Private Sub Drop(onto As String, ParamArray files As String())
        ' Builds file-drop data holding the paths in the given order, with Copy as both the
        ' allowed and the current effect, and hands it to the named DragDrop handler.
        Raise(onto, New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Private Sub Load(w As Integer, h As Integer)
        Drop("PictureBox1_DragDrop", MakeImage(w, h))
    End Sub

    ''' <summary>A typed width or height: the key press tells Form1 which box drives.</summary>
    Private Sub SetWidth(w As Integer)
        ' ty is set before Value, so it is already in place when the box's value changes.
        f.ty = 1
        f.Yokox.Value = w
    End Sub

    Private Sub SetHeight(h As Integer)
        f.ty = 2
        f.Tatey.Value = h
    End Sub

    Private Function Shown() As Size
        ' The size the boxes show, not the image's. The two can differ while a handle drag waits
        ' for MouseUp.
        Return New Size(CInt(f.Yokox.Value), CInt(f.Tatey.Value))
    End Function

    ''' <summary>The sound that Form1 just started must load: the program plays it on a pool thread,
    ''' where a missing file ends the program, and the test host lets such a failure pass. A player
    ''' of its own loads the same file, as Form1's player is still loading it on that thread.</summary>
    Private Sub SoundLoads()
        Dim played = CType(GetType(kakusyuku.Form1).GetField("player", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), Media.SoundPlayer)
        ' Load throws at once for a missing file, which fails the test here instead of on the pool
        ' thread.
        Call New Media.SoundPlayer(played.SoundLocation).Load()
    End Sub

    Private Shared Function Pixels(img As Image) As String
        Dim sb As New Text.StringBuilder
        ' Copying into a new Bitmap allows GetPixel on any Image. The string lists every ARGB
        ' value, so two equal-sized images compare pixel by pixel: 64×64 gives 4096 values.
        Using b As New Bitmap(img)
            For y = 0 To b.Height - 1
                For x = 0 To b.Width - 1
                    sb.Append(b.GetPixel(x, y).ToArgb()).Append(","c)
                Next
            Next
        End Using
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub StartShowsMenusAndStartPicture()
        Assert.Equal("拡大・縮小", f.Text)
        Assert.True(f.Endd.Visible AndAlso f.Gzyomi.Visible AndAlso f.Gzpast.Visible AndAlso f.Help.Visible)
        Assert.False(f.Savegz.Visible OrElse f.Gzcopy.Visible OrElse f.kshin.Visible)
        Assert.True(f.PictureBox1.Visible)
        Assert.Equal(New Size(406, 175), f.PictureBox1.Image.Size)
        ' A resize before any image keeps the editing view hidden.
        f.Size = New Size(900, 700)
        Assert.Equal(0, f.st)
        Assert.False(f.Panel1.Visible OrElse f.Yokox.Visible OrElse f.Label3.Visible OrElse f.Sikaku.Visible)
    End Sub

    <Fact>
    Public Sub OpenDialogLoadsTheChosenFile()
        Load(400, 300)
        Dim p = MakeImage(120, 90)
        ' Gzyomi's click blocks while the open dialog runs. The answer types the full path of the
        ' 120×90 file and confirms it with Return.
        OnDialog(Sub() f.Gzyomi.PerformClick(), Sub(dialog)
                                                     Xdo("type --delay 20 " & p, False)
                                                     Xdo("key Return", False)
                                                 End Sub)
        Assert.Equal("120×90", f.Gzsize.Text)
        Assert.True(f.Label3.Visible AndAlso f.Savegz.Visible AndAlso f.Gzcopy.Visible AndAlso f.kshin.Visible)
        ' Assert.Same checks that both boxes hold one and the same Image object, not two copies.
        Assert.Same(f.PictureBox1.Image, f.PictureBox2.Image)
    End Sub

    <Fact>
    Public Sub DropOnTheStartPictureLoadsIt()
        Load(400, 300)
        Assert.Equal(400, f.yoko)
        Assert.Equal(300, f.tate)
        Assert.Equal("400×300", f.Gzsize.Text)
        Assert.True(f.Panel1.Visible AndAlso f.Sikaku.Visible AndAlso f.CheckBox1.Visible)
        Assert.False(f.PictureBox1.Visible)
        Assert.Same(f.PictureBox1.Image, f.PictureBox2.Image)
    End Sub

    <Fact>
    Public Sub DropOnTheResultTakesTheFirstFile()
        Load(400, 300)
        ' The 120×80 file comes first. The shown size proves that only it was used and the 400×300
        ' file was ignored.
        Drop("PictureBox2_DragDrop", MakeImage(120, 80), MakeImage(400, 300))
        Assert.Equal(New Size(120, 80), Shown())
        Assert.Equal("120×80", f.Gzsize.Text)
        Assert.True(f.Panel1.Visible)
    End Sub

    <Fact>
    Public Sub PasteWithoutImageWarns()
        ' Once through a real Ctrl+V and once through MouseDown on the paste menu. Both must open
        ' a box with the paste caption and leave the form in its start state.
        Assert.Equal("画像貼り付け", Answer(Sub() Xdo("key ctrl+v")))
        Assert.Equal("画像貼り付け", Answer(Sub() Raise("Gzpast_MouseDown", Mouse(1, 1))))
        Assert.Equal(0, f.st)
        Assert.False(f.Panel1.Visible)
    End Sub

    <Fact>
    Public Sub SizeBoxes()
        Load(400, 100)
        ' 400×100 has a 4:1 ratio. Width 200 gives height 200 / 4 = 50.
        SetWidth(200)
        Assert.Equal(New Size(200, 50), Shown())
        Assert.Equal(New Size(200, 50), f.PictureBox2.Image.Size)
        ' Height 60 gives width 60 × 4 = 240.
        SetHeight(60)
        Assert.Equal(New Size(240, 60), Shown())
        Assert.Equal(New Size(240, 60), f.PictureBox2.Image.Size)
        ' Locked, nothing goes below the smallest size that keeps the ratio.
        SetWidth(20)
        Assert.Equal(New Size(32, 8), Shown())
        Assert.Equal(New Size(32, 8), f.PictureBox2.Image.Size)
        ' Unlocked, each box drives its own side only.
        f.CheckBox1.Checked = False
        SetWidth(100)
        Assert.Equal(New Size(100, 8), Shown())
        SetHeight(50)
        Assert.Equal(New Size(100, 50), Shown())
        Assert.Equal(New Size(100, 50), f.PictureBox2.Image.Size)
    End Sub

    Private Sub Drag(handle As String, dx As Integer, dy As Integer)
        ' No MouseUp is raised, so callers raise it themselves when the image should be redrawn.
        Raise(handle & "_MouseDown", Mouse(5, 5))
        Raise(handle & "_MouseMove", Mouse(5 + dx, 5 + dy))
    End Sub

    <Fact>
    Public Sub HandlesResizeAndRescaleOnMouseUp()
        Load(400, 300)
        ' Locked corner: the height follows the width, the image waits for MouseUp.
        Drag("Sikaku", -200, -50)
        Assert.Equal(New Size(200, 150), Shown())
        Assert.Equal(New Size(200, 150), f.PictureBox2.Size)
        ' The picture box already has the new size, but the image keeps 400×300 until MouseUp.
        Assert.Equal(New Size(400, 300), f.PictureBox2.Image.Size)
        Raise("Sikaku_MouseUp", Mouse(0, 0))
        Assert.Equal(New Size(200, 150), f.PictureBox2.Image.Size)
        ' A side below 8 stops the locked corner.
        Drag("Sikaku", -190, 0)
        Assert.Equal(New Size(200, 150), Shown())
        Raise("Sikaku_MouseUp", Mouse(0, 0))
        f.CheckBox1.Checked = False
        ' Unlocked, the corner adds both offsets: 200 + 100 = 300 and 150 + 20 = 170.
        Drag("Sikaku", 100, 20)
        Raise("Sikaku_MouseUp", Mouse(0, 0))
        Assert.Equal(New Size(300, 170), f.PictureBox2.Image.Size)
        ' Sikakum moves only the width: 300 − 100 = 200. Its dy of 30 is ignored.
        Drag("Sikakum", -100, 30)
        Raise("Sikakum_MouseUp", Mouse(0, 0))
        Assert.Equal(New Size(200, 170), f.PictureBox2.Image.Size)
        ' Sikakud moves only the height: 170 − 70 = 100. Its dx of 30 is ignored.
        Drag("Sikakud", 30, -70)
        Raise("Sikakud_MouseUp", Mouse(0, 0))
        Assert.Equal(New Size(200, 100), f.PictureBox2.Image.Size)
        ' Locked, the side handles change nothing.
        f.CheckBox1.Checked = True
        Drag("Sikakum", 50, 0)
        Drag("Sikakud", 0, 50)
        Assert.Equal(New Size(200, 100), Shown())
    End Sub

    <Fact>
    Public Sub ArrowKeysAndWheel()
        Load(400, 300)
        ' The program's message loop offers each key to PreProcessMessage first, where the arrows
        ' would move the focus away; the test's own pumping skips that step.
        For Each k In {Keys.Left, Keys.Right, Keys.Up, Keys.Down}
            ' &H100 is WM_KEYDOWN. False means ButtonEx does not use the arrow for focus moves, so
            ' the key goes on to its KeyDown handler.
            Assert.False(f.ButtonEx1.PreProcessMessage(New Message With {.HWnd = f.ButtonEx1.Handle, .Msg = &H100, .WParam = New IntPtr(k)}))
        Next
        Assert.True(f.ButtonEx1.Focused)
        ' While the ratio is locked, Down grows both boxes by one: 400×300 becomes 401×301.
        Xdo("key Down")
        Assert.Equal(New Size(401, 301), Shown())
        f.CheckBox1.Checked = False
        ' Unlocked, Right and Left change only the width and Up changes only the height, one pixel
        ' per press.
        Xdo("key Right")
        Assert.Equal(New Size(402, 301), Shown())
        Xdo("key Up")
        Assert.Equal(New Size(402, 300), Shown())
        Xdo("key Left")
        Assert.Equal(New Size(401, 300), Shown())
        ' In X, button 5 is wheel down and button 4 is wheel up. Here they shrink and grow the
        ' width by one.
        Xdo("click 5")
        Assert.Equal(New Size(400, 300), Shown())
        Xdo("click 4")
        Assert.Equal(New Size(401, 300), Shown())
        ' The image follows the wheel without any MouseUp.
        Assert.Equal(New Size(401, 300), f.PictureBox2.Image.Size)
    End Sub

    <Fact>
    Public Sub RatioLockDerivesTheSizeAgain()
        Load(400, 300)
        f.CheckBox1.Checked = False
        SetWidth(200)
        SetHeight(200)
        f.CheckBox1.Checked = True
        ' Relocking derives the width from the height 200 and the loaded 4:3 ratio: 200 × 400 /
        ' 300 = 266.67, shown as 266.
        Raise("CheckBox1_MouseUp", Mouse(1, 1))
        Assert.Equal(New Size(266, 200), Shown())
        Assert.False(f.Sikakum.Visible OrElse f.Sikakud.Visible)
        f.CheckBox1.Checked = False
        ' Unlocking through the same MouseUp shows the side handles again.
        Raise("CheckBox1_MouseUp", Mouse(1, 1))
        Assert.True(f.Sikakum.Visible AndAlso f.Sikakud.Visible)
    End Sub

    <Fact>
    Public Sub OriginalBringsBackTheLoadedImage()
        Load(400, 300)
        SetWidth(200)
        ' The original view returns the boxes, the picture box and the image to the loaded
        ' 400×300, and it starts the sound that SoundLoads checks.
        Raise("Label3_Click")
        Assert.Equal(New Size(400, 300), Shown())
        Assert.Equal(New Size(400, 300), f.PictureBox2.Size)
        Assert.Equal(New Size(400, 300), f.PictureBox2.Image.Size)
        SoundLoads()
    End Sub

    <Fact>
    Public Sub QualityMovesTheCheckAndRedraws()
        ' An 8×8 black-and-white image is scaled to 64×64, so each quality mode has an edge to
        ' interpolate.
        Load(8, 8)
        SetWidth(64)
        f.Situ1.PerformClick()
        Assert.True(f.Situ1.Checked AndAlso Not f.Situ2.Checked AndAlso Not f.Situ3.Checked)
        Assert.Equal(New Size(64, 64), f.PictureBox2.Size)
        Dim nearest = Pixels(f.PictureBox2.Image)
        f.Situ2.PerformClick()
        Assert.True(f.Situ2.Checked AndAlso Not f.Situ1.Checked AndAlso Not f.Situ3.Checked)
        Assert.Equal(New Size(64, 64), f.PictureBox2.Image.Size)
        ' Switching the mode redraws the image at the same size. The first two modes must give
        ' different pixels.
        Assert.NotEqual(nearest, Pixels(f.PictureBox2.Image))
        f.Situ3.PerformClick()
        Assert.True(f.Situ3.Checked AndAlso Not f.Situ1.Checked AndAlso Not f.Situ2.Checked)
        Assert.Equal(New Size(64, 64), f.PictureBox2.Image.Size)
    End Sub

    <Fact>
    Public Sub SaveWritesTheFormatOfTheExtension()
        Load(400, 300)
        SetWidth(200)
        ' The uppercase .JPG checks that the extension is matched without regard to case. The .txt
        ' entry must write no file at all.
        For Each kind In {(".png", ImageFormat.Png), (".JPG", ImageFormat.Jpeg), (".bmp", ImageFormat.Bmp), (".txt", Nothing)}
            Dim p = Path.Combine(Path.GetTempPath(), "kakusyuku-saved" & kind.Item1)
            ' The delete comes first, so File.Exists and FromFile see only what this save wrote.
            File.Delete(p)
            f.SaveFileDialog1.FileName = p
            ' FileOk is raised directly, so no dialog opens and FileName is the only input.
            Raise("SaveFileDialog1_FileOk", New ComponentModel.CancelEventArgs)
            If kind.Item2 Is Nothing Then
                Assert.False(File.Exists(p))
            Else
                ' Image.FromFile keeps the file open until the image is disposed, hence the Using
                ' block.
                Using img = Image.FromFile(p)
                    Assert.Equal(kind.Item2.Guid, img.RawFormat.Guid)
                    ' The saved file has the shown size, 200×150, not the loaded 400×300.
                    Assert.Equal(New Size(200, 150), img.Size)
                End Using
            End If
        Next
        ' A path in a folder that does not exist makes the save fail, and the failure opens a box
        ' captioned エラー.
        f.SaveFileDialog1.FileName = "/no-such-folder/kakusyuku.png"
        Assert.Equal("エラー", Answer(Sub() Raise("SaveFileDialog1_FileOk", New ComponentModel.CancelEventArgs)))
    End Sub

    <Fact>
    Public Sub CopyTakesTheShownSize()
        Load(400, 300)
        SetWidth(200)
        f.Gzcopy.PerformClick()
        ' The copy has the shown size, so 400×300 set to width 200 gives 200×150.
        Assert.Equal(New Size(200, 150), f.PictureBox3.Image.Size)
        Assert.True(f.Setumei.Visible)
        Assert.Equal("クリップボードに保存しました。", f.Setumei.Text)
        SoundLoads()
    End Sub

    <Fact>
    Public Sub HintsFollowTheirSwitch()
        Raise("Kshin_MouseEnter")
        Assert.True(f.Setumei.Visible)
        Assert.Equal("拡大縮小したときの画質", f.Setumei.Text)
        Raise("Kshin_MouseLeave")
        ' CheckBox2_Click switches the hints off and then on again. MouseLeave comes first so each
        ' MouseEnter starts from a closed hint.
        Raise("CheckBox2_Click")
        Raise("Kshin_MouseEnter")
        Assert.False(f.Setumei.Visible)
        Raise("CheckBox2_Click")
        Raise("Kshin_MouseEnter")
        Assert.True(f.Setumei.Visible)
    End Sub

    <Fact>
    Public Sub BackgroundTurnsGrayAndWhite()
        ' Each click flips the background of the panel and all three handles together, first to
        ' light gray and then back to white.
        Raise("CheckBox3_Click")
        For Each c As Control In {f.Panel1, f.Sikaku, f.Sikakum, f.Sikakud}
            Assert.Equal(Color.LightGray, c.BackColor)
        Next
        Raise("CheckBox3_Click")
        For Each c As Control In {f.Panel1, f.Sikaku, f.Sikakum, f.Sikakud}
            Assert.Equal(Color.White, c.BackColor)
        Next
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        ' Endd closes the form, and the test checks that closing left it disposed.
        f.Endd.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ResizeKeepsTheMinimumAndMargins()
        Load(400, 300)
        ' Setting Size does not raise ResizeEnd, so the handler is raised by hand.
        f.Size = New Size(600, 400)
        Raise("Form1_ResizeEnd")
        ' 600×400 is below the minimum, so the form goes back to 800×600.
        Assert.Equal(New Size(800, 600), f.Size)
        ' The panel keeps its margins: 800 − 40 = 760 wide and 600 − 120 = 480 high.
        Assert.Equal(New Size(760, 480), f.Panel1.Size)
    End Sub
End Class
