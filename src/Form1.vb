' Lets the user load one image (file dialog, drag and drop, or clipboard), resize it by typing
' sizes, pressing keys, turning the wheel or dragging three handles, and then copy it to the
' clipboard or save it. The loaded image stays unchanged in PictureBox1 while PictureBox2 shows
' the working copy; each load path fills PictureBox1, records its size in yoko and tate, then
' calls Awase to lay out the editing view. Size changes go through Yokox and Tatey, whose
' ValueChanged handlers move the handles and call Kekka, which resamples the original at
' PictureBox2's size with the interpolation chosen by situ. Shared flags steer this: ty says which
' size box the user is driving, skp suppresses resampling during a handle drag, and MX/MY mark a
' drag in progress. Export goes through Magnify, which redraws PictureBox2's image at its current
' size.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms.Cursor
Imports System.Drawing.Imaging
Imports System.Media

Public Class Form1
    ''' <summary>
    ''' Becomes 1 the first time Awase runs and is not reset here; SizeChanged and a failed
    ''' file-dialog load read it to know whether the editing layout already exists.
    ''' </summary>
    Public st As Integer = 0
    ''' <summary>
    ''' yoko and tate hold the loaded image's width and height, read from PictureBox1 after each
    ''' load, and are the basis of every aspect-ratio calculation; MX/MY hold the press point inside
    ''' a resize handle and act as the dragging flag while both are above 0; minX/minY are the
    ''' smallest sizes that keep the ratio; stm gates the hint label, situ selects interpolation in
    ''' Kekka (1, 2 or 3), and skp is 1 during a handle drag.
    ''' </summary>
    Public tate, yoko, sx, sy, xpy, DX, DY, MX, MY, minX, minY, stm, situ, skp As Integer
    ''' <summary>
    ''' 0 for a white background, 1 for grey; flipped by CheckBox3_Click.
    ''' </summary>
    Public bkcolor As Integer = 0
    ''' <summary>
    ''' 1 when the width box, wheel or left/right arrows last drove the size, 2 when the height box
    ''' or up/down arrows did, 0 after Awase. The ValueChanged handlers do nothing at 0, and under
    ''' the ratio lock only the driving side recomputes the other, which keeps the two handlers from
    ''' recomputing each other.
    ''' </summary>
    Public ty As Integer
    Public pX, pY As Int16
    Public cbcp As Integer
    ''' <summary>
    ''' Each sound replaces this with a new SoundPlayer; Play is asynchronous, so the handler
    ''' returns while the sound continues.
    ''' </summary>
    Dim player As SoundPlayer = Nothing

#Region " 画像保存処理 "

    ''' <summary>
    ''' Runs after the user confirms a name in the dialog opened by Savegz_Click. Renders
    ''' PictureBox2's image again at the control's current size with low interpolation, then writes
    ''' it in the format picked by the extension, compared case-insensitively: "a.Png" becomes
    ''' ".PNG" and is saved as PNG. An extension outside the five cases writes nothing and shows no
    ''' message.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        PictureBox3.Image = Magnify(PictureBox2.Image, Drawing2D.InterpolationMode.Low) 'イメージ

        ' The copy is what gets saved and then disposed; PictureBox3 keeps its own image.
        Dim bmp As Bitmap = New Bitmap(PictureBox3.Image)
        Dim ext As String = Path.GetExtension(SaveFileDialog1.FileName)
        '拡張子で判別 			 '	ファイルの拡張子を、文字列に分解
        Try
            Select Case ext.ToUpper()
                Case ".PNG"
                    bmp.Save(SaveFileDialog1.FileName, ImageFormat.Png)
                    '注 JPEG形式やGIF形式や BMP形式では TIFF形式アニメーションGIF や PNM PBM PGM PPM PAM といったフォーマットをサポートしていません。
                Case ".JPEG"       '保存画像品質:通常(拡大縮小メニューあり)
                    bmp.Save(SaveFileDialog1.FileName, ImageFormat.Jpeg)
                Case ".JPG"        '保存画像品質:通常(拡大縮小メニューあり)
                    bmp.Save(SaveFileDialog1.FileName, ImageFormat.Jpeg)
                Case ".GIF"        'GIF アニメーションにはされない。
                    bmp.Save(SaveFileDialog1.FileName, ImageFormat.Gif)
                Case ".BMP"
                    bmp.Save(SaveFileDialog1.FileName, ImageFormat.Bmp)
            End Select
        Catch ex As Exception        '理由不明で保存できないときの処理
            ' Any exception from Save ends here; bmp is still disposed below.
            MessageBox.Show("何らかの理由で保存できません。" + vbCr + "ペイントに貼り付けて保存して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)	 '	エラーダイアログを表示する
        End Try
        bmp.Dispose()	 '	解放処理
        ' Focus returns to the hidden ButtonEx1 so its KeyDown handler receives the keyboard
        ' shortcuts.
        ButtonEx1.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Enables file drops on both picture boxes, turns hints on, selects the first interpolation
    ''' mode, and moves ButtonEx1 above the visible area of the form: it stays focusable and keeps
    ''' receiving keys but is never seen.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.AllowDrop = True
        PictureBox2.AllowDrop = True
        stm = 1     '説明表示あり様
        situ = 1    '拡大・縮小
        ButtonEx1.Top = -100
    End Sub

#Region " 大きさ指定関係 "

    ''' <summary>
    ''' Applies a new width from typing, spin arrows, arrow keys or the wheel. Nothing happens until
    ''' user interaction has set ty and Label3 is visible, which Awase arranges once an image is
    ''' loaded. Example with a 400×300 original and the lock on: width 200 gives height
    ''' Int(200*300/400)=150; width 8 gives Int(6)=6, below 8, so height is not set, and then 8 &lt;
    ''' minX=10 resets both to 10 and 8.
    ''' </summary>
    Private Sub Yokox_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Yokox.ValueChanged
        If ty > 0 And Label3.Visible = True Then

            ' Only with ty=1 does width drive height; setting Tatey here re-enters
            ' Tatey_ValueChanged, which with ty still 1 does not recompute the width.
            If Int(Yokox.Value * tate / yoko) >= 8 And CheckBox1.Checked = True And ty = 1 Then
                Tatey.Value = Int(Yokox.Value * tate / yoko) '8で割り算しても 01でも03でもVisorllは１を返す
            End If

            If CheckBox1.Checked = True Then
                ' With the lock on, falling below either minimum resets both sides to the pair
                ' from Awase, so the ratio survives the clamp.
                If Yokox.Value < minX Or Tatey.Value < minY Then
                    Yokox.Value = minX
                    Tatey.Value = minY
                End If
            Else
                ' Without the lock each side is simply held at 8 pixels or more.
                If Yokox.Value < 8 Then
                    Yokox.Value = 8
                End If

                If Tatey.Value < 8 Then
                    Tatey.Value = 8
                End If
            End If
            ' StretchImage shows the current bitmap stretched to the new size at once; Kekka then
            ' replaces it with a resampled one.
            PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox2.Width = Convert.ToInt32(Yokox.Value)
            PictureBox2.Height = Convert.ToInt32(Tatey.Value)
            PictureBox2.Left = 0
            PictureBox2.Top = 0
            ' Handle positions are form coordinates: Panel1's origin plus the picture size, which
            ' holds because PictureBox2 sits at the panel's top-left. Sikaku marks the
            ' bottom-right corner, Sikakum the right edge at mid-height and Sikakud the bottom
            ' edge at mid-width, the last two offset by 5 pixels along their edge.
            Sikaku.Left = Panel1.Left + PictureBox2.Width
            Sikaku.Top = Panel1.Top + PictureBox2.Height

            Sikakum.Left = Panel1.Left + PictureBox2.Width
            Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
            Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
            Sikakud.Top = Panel1.Top + PictureBox2.Height

            ' skp is 1 while a handle is being dragged, so the per-move resampling is skipped and
            ' done once on MouseUp.
            If skp = 0 Then Kekka() 'ボタンをクリックしないと変更できない
        End If
    End Sub

    Private Sub Yokox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Yokox.KeyDown
        Setumei.Text = "入力後はEnterキーを押す"
        ty = 1
    End Sub

    ''' <summary>
    ''' Height counterpart of Yokox_ValueChanged; only ty=2 lets height drive width. Example with a
    ''' 400×300 original and the lock on: height 150 gives width Int(150*400/300)=200.
    ''' </summary>
    Private Sub Tatey_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tatey.ValueChanged
        If ty > 0 And Label3.Visible = True Then '拡大
            If Int(Tatey.Value * yoko / tate) >= 8 And CheckBox1.Checked = True And ty = 2 Then
                Yokox.Value = Int(Tatey.Value * yoko / tate)
            End If

            If CheckBox1.Checked = True Then
                If Yokox.Value < minX Or Tatey.Value < minY Then
                    Yokox.Value = minX
                    Tatey.Value = minY
                End If
            Else
                If Yokox.Value < 8 Then
                    Yokox.Value = 8
                End If

                If Tatey.Value < 8 Then
                    Tatey.Value = 8
                End If
            End If
            PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox2.Width = Convert.ToInt32(Yokox.Value)
            PictureBox2.Height = Convert.ToInt32(Tatey.Value)
            PictureBox2.Left = 0
            PictureBox2.Top = 0
            Sikaku.Left = Panel1.Left + PictureBox2.Width
            Sikaku.Top = Panel1.Top + PictureBox2.Height
            Sikakum.Left = Panel1.Left + PictureBox2.Width
            Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
            Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
            Sikakud.Top = Panel1.Top + PictureBox2.Height

            ' When the size equals the original's, the original Image object is shown directly
            ' instead of resampling; Kekka later recognises that object and does not dispose it.
            If PictureBox2.Width = PictureBox1.Width And PictureBox2.Height = PictureBox1.Height Then
                PictureBox2.Image = PictureBox1.Image
            Else
                If skp = 0 Then
                    Kekka() 'ボタンをクリックしないと変更できない
                End If
            End If
        End If

    End Sub
    Private Sub Tatey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Tatey.KeyDown
        Setumei.Text = "入力後はEnterキーを押す"
        ty = 2
    End Sub

#End Region

    ''' <summary>
    ''' Pastes from the clipboard, also reached through Ctrl+V on ButtonEx1. The pasted image
    ''' becomes the new original; yoko and tate are read from PictureBox1 after the assignment, the
    ''' size boxes are set to them, and Awase lays out the editing view. If either check fails, the
    ''' same warning is shown and the current image stays.
    ''' </summary>
    Public Sub Cbpast()
        If Clipboard.ContainsImage = True Then
            PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
            Dim img2 As Image = Clipboard.GetImage
            If img2 IsNot Nothing Then
                PictureBox1.Image = img2
                yoko = PictureBox1.Width
                tate = PictureBox1.Height
                Yokox.Value = yoko
                Tatey.Value = tate
                PictureBox2.Image = PictureBox1.Image
                Call Awase()
            Else
                MessageBox.Show("貼り付ける画像はありません", "画像貼り付け", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show("貼り付ける画像はありません", "画像貼り付け", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    Private Sub Gzcopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gzcopy.Click
        Cbcopy()
        ButtonEx1.Focus()
    End Sub

    ''' <summary>
    ''' Returns a new bitmap at PictureBox2's current size with Source stretched over it using the
    ''' given interpolation. The caller owns the returned bitmap; the Graphics is released here.
    ''' DestRect starts at 0,0 because the fields of a Structure default to zero.
    ''' </summary>
    Private Function Magnify(ByVal Source As Image, Optional ByVal Quality As Drawing.Drawing2D.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic) As Image
        'イメージ
        Dim DestRect As Rectangle
        Dim g As Graphics
        DestRect.Width = PictureBox2.Width
        DestRect.Height = PictureBox2.Height
        Magnify = New Bitmap(DestRect.Width, DestRect.Height)
        g = Graphics.FromImage(Magnify)
        g.InterpolationMode = Quality '画質
        g.DrawImage(Source, DestRect)
        g.Dispose()
    End Function


    ''' <summary>
    ''' Resets the editing view after any load or form resize: clears ty so size-box changes are
    ''' ignored until the user next touches a size control, positions Panel1 with fixed margins,
    ''' shows the editing controls, places the handles, and hides PictureBox1 (the stored original)
    ''' and the hint. The single-side handles are shown only when the ratio lock is off, since their
    ''' move handlers act only then.
    ''' </summary>
    Public Sub Awase()
        st = 1
        DX = 0
        DY = 0
        ty = 0
        Panel1.Left = 20
        Panel1.Top = 75
        ' Panel1 fills the form minus 40 pixels of width and 120 of height; ResizeEnd and
        ' SizeChanged use the same margins.
        Panel1.Width = Me.Width - 40
        Panel1.Height = Me.Height - 120
        Panel1.VerticalScroll.Value = 0
        Panel1.HorizontalScroll.Value = 0
        Panel1.Visible = True
        PictureBox2.Left = 0
        PictureBox2.Top = 0

        Panel1.VerticalScroll.Value = 0
        Panel1.HorizontalScroll.Value = 0

        ' Gzsize shows the original's size, e.g. "400×300"; Trim removes the leading space that
        ' Str adds to non-negative numbers.
        Gzsize.Text = Trim(Str(PictureBox1.Width)) + "×" + Trim(Str(PictureBox1.Height))


        Gzcopy.Visible = True
        Gzpast.Visible = True
        Label1.Visible = True
        Label2.Visible = True
        Label3.Visible = True
        Yokox.Visible = True
        Tatey.Visible = True
        Gzsize.Visible = True
        kshin.Visible = True
        Savegz.Visible = True
        CheckBox2.Visible = True
        CheckBox3.Visible = True
      
        Sikaku.Left = Panel1.Left + PictureBox2.Width
        Sikaku.Top = Panel1.Top + PictureBox2.Height
        Sikaku.Visible = True
        Sikakum.Left = Panel1.Left + PictureBox2.Width
        Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
        Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
        Sikakud.Top = Panel1.Top + PictureBox2.Height

        CheckBox1.Visible = True

        If CheckBox1.Checked = True Then
            Sikakud.Visible = False
            Sikakum.Visible = False
        Else
            Sikakud.Visible = True
            Sikakum.Visible = True
        End If
        PictureBox1.Visible = False
        Setumei.Visible = False

        ' Under the ratio lock the minimum puts the shorter side at 8 pixels and scales the other.
        ' Example: 400×300 gives minX=Int(8*400/300)=10 and minY=8; 300×400 gives minX=8 and
        ' minY=10.
        If yoko <= tate Then
            minX = 8
            minY = Int(8 * tate / yoko)
        Else
            minX = Int(8 * yoko / tate)
            minY = 8
        End If
        ButtonEx1.Focus()
    End Sub

#Region " 大きさ四角指定関係 "

    ''' <summary>
    ''' Hovering the corner handle sets the diagonal resize cursor and places the hint under the
    ''' handle, shown only when hints are on (stm=1).
    ''' </summary>
    Private Sub Sikaku_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sikaku.MouseEnter
        Me.Cursor = System.Windows.Forms.Cursors.SizeNWSE '左上 - 右下
        Setumei.Left = Sikaku.Left
        Setumei.Top = Sikaku.Top + 30
        Setumei.Text = "ドラッグして画像のサイズを変更"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    ''' <summary>
    ''' Leaving the handle clears MX and MY, which ends any drag even if the button is still down.
    ''' </summary>
    Private Sub Sikaku_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sikaku.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MX = 0
        MY = 0
        Setumei.Visible = False
    End Sub

    ''' <summary>
    ''' Records where inside the handle the press happened; MouseMove compares later positions
    ''' against it to get the distance moved. skp=1 keeps the size boxes from calling Kekka during
    ''' the drag.
    ''' </summary>
    Private Sub Sikaku_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikaku.MouseDown
        MX = e.X
        MY = e.Y
        skp = 1
        PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    ''' <summary>
    ''' Corner drag. pXy is the new right edge in form coordinates: the handle's left plus how far
    ''' the pointer moved from the press point. Example: handle at 220, pressed at e.X=4, pointer
    ''' now at e.X=14 gives pXy=230; with Panel1.Left=20 the width becomes 210. With the lock on the
    ''' height follows (400×300 original: Int(210*300/400)=157), and the step is refused if either
    ''' side would drop below 8; without it width and height move independently, each kept at 8 or
    ''' more.
    ''' </summary>
    Private Sub Sikaku_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikaku.MouseMove
        If MX > 0 And MY > 0 Then
            CheckBox1.Visible = True
            Dim pXy As Int16 = Sikaku.Left + e.X - MX
            If CheckBox1.Checked = True Then '縦横比維持
                If pXy - Panel1.Left >= 8 And Int((pXy - Panel1.Left) * tate / yoko) >= 8 Then
                    PictureBox2.Width = pXy - Panel1.Left
                    Yokox.Value = PictureBox2.Width
                    Sikaku.Left = pXy
                    Tatey.Value = Int(Yokox.Value * tate / yoko)
                    PictureBox2.Height = Convert.ToInt32(Tatey.Value)
                    Sikaku.Top = CInt(Panel1.Top + Tatey.Value)
                End If
            Else
                If pXy - Panel1.Left >= 8 Then
                    PictureBox2.Width = pXy - Panel1.Left
                    Yokox.Value = PictureBox2.Width
                    Sikaku.Left = pXy
                End If
                Dim pYy As Int16 = Sikaku.Top + e.Y - MY
                If pYy - Panel1.Top >= 8 Then
                    PictureBox2.Height = pYy - Panel1.Top
                    Tatey.Value = PictureBox2.Height
                    Sikaku.Top = pYy
                End If
            End If
            ' The side handles and the hint are repositioned from the new size so they track the
            ' picture's edges during the drag.
            Sikakum.Left = Panel1.Left + PictureBox2.Width
            Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
            Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
            Sikakud.Top = Panel1.Top + PictureBox2.Height
            Setumei.Left = Sikaku.Left
            Setumei.Top = Sikaku.Top + 30
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag and resamples once at the final size.
    ''' </summary>
    Private Sub Sikaku_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikaku.MouseUp
        MX = 0
        MY = 0
        skp = 0
        Kekka()
        ButtonEx1.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds PictureBox2's image at the control's current size from the unchanged original in
    ''' PictureBox1, so repeated resizes never stack up resampling loss. The previous working bitmap
    ''' is disposed unless it is the original object itself. The draw target is one pixel wider and
    ''' taller than the bitmap so the image covers the right and bottom edges; the excess falls
    ''' outside. Example: a 400×300 original shown at 200×150 is drawn into a 200×150 bitmap as
    ''' 201×151. situ picks nearest neighbour (1), high-quality bicubic (2) or the default mode (3).
    ''' </summary>
    Public Sub Kekka()
        ' Normal does not resize the control, so the width and height set by the caller still
        ' define the output size when the original is assigned below.
        PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        ' The previous result is disposed here; the original in PictureBox1 is kept.
        Dim old As Image = PictureBox2.Image
        PictureBox2.Image = PictureBox1.Image
        If old IsNot PictureBox1.Image Then old.Dispose()
        Dim bmp As New Bitmap(PictureBox2.Width, PictureBox2.Height)
        Dim g As Graphics = Graphics.FromImage(bmp) 'メモリー上で描画
        ' m is a separate copy of the original, drawn from and then disposed, so the original
        ' object is left untouched.
        Dim m As New Bitmap(PictureBox2.Image) '素材
        If situ = 1 Then g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        If situ = 2 Then g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        If situ = 3 Then g.InterpolationMode = Drawing2D.InterpolationMode.Default
        g.DrawImage(m, 0, 0, PictureBox2.Width + 1, PictureBox2.Height + 1)
        m.Dispose()
        g.Dispose()
        PictureBox2.Image = bmp
        ' Back to StretchImage so later size changes show this bitmap stretched until the next
        ' Kekka.
        PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    End Sub

#End Region


    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        Setumei.Visible = False
    End Sub

    ''' <summary>
    ''' The hover hints for the toolbar use fixed positions near each button and all check stm,
    ''' except PictureBox1_MouseEnter, which always shows its drop hint.
    ''' </summary>
    Private Sub Gzcopy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gzcopy.MouseEnter
        Setumei.Left = 350 - 120
        Setumei.Top = 27
        Setumei.Text = "画像をコピー。他で貼り付け"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Gzpast_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gzpast.MouseEnter
        Setumei.Left = 350 - 236
        Setumei.Top = 27
        Setumei.Text = "他でコピーした画像を貼り付け"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Gzpast_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gzpast.MouseLeave
        Setumei.Visible = False
    End Sub

    Private Sub Hozon_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Hozon_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Setumei.Visible = False
    End Sub

    Private Sub Yomikomi_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Setumei.Visible = False
    End Sub

    Private Sub Yokox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Yokox.Enter
        Setumei.Left = 95 - 30
        Setumei.Top = 65
        If CheckBox1.Checked = True Then
            ' With the lock on, the hint gives the current minimum width from Awase, e.g. 10 for a
            ' 400×300 image.
            Setumei.Text = "画像の幅を変更(" + Trim(Str(minX)) + "ピクセル以上)"
        Else
            Setumei.Text = "画像の幅を変更(8ピクセル以上)"
        End If
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Tatey_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tatey.Enter
        Setumei.Left = 232 - 30
        Setumei.Top = 65
        If CheckBox1.Checked = True Then
            Setumei.Text = "画像の高さを変更(" + Trim(Str(minY)) + "ピクセル以上)"
        Else
            Setumei.Text = "画像の高さを変更(8ピクセル以上)"
        End If
        If stm = 1 Then Setumei.Visible = True
    End Sub
#Region " ドラッグアンドドロップ "

    ''' <summary>
    ''' Loads the first dropped file as the new original. The file is read fully into memory inside
    ''' the Using block, so the file itself is closed afterwards. For an unreadable image, Awase
    ''' restores the editing layout before the warning, and PictureBox1 keeps its previous image.
    ''' </summary>
    Private Sub PictureBox2_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox2.DragDrop
        Sikaku.Visible = False
        PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
        ' Only fn(0) is used; further dropped files are ignored.
        Dim fn As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        PictureBox1.Visible = True
        Using fs As New FileStream(fn(0), FileMode.Open, FileAccess.Read)
            ' The image reads its stream as long as it lives, so it gets a copy in memory.
            Dim ms As New MemoryStream
            fs.CopyTo(ms)
            Try
                PictureBox1.Image = Image.FromStream(ms)
            Catch ex As Exception
                Call Awase()
                MessageBox.Show("読み込める画像ではありません", "画像読み込み", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
            fn = Nothing
        End Using
        yoko = PictureBox1.Width
        tate = PictureBox1.Height
        Yokox.Value = yoko
        Tatey.Value = tate
        PictureBox2.Image = PictureBox1.Image
        Call Awase()
    End Sub

    ''' <summary>
    ''' Same flow as PictureBox2_DragDrop for drops on the initial drop area; on failure it only
    ''' shows the warning.
    ''' </summary>
    Private Sub PictureBox1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop
        Sikaku.Visible = False
        PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
        Dim fn As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        Using fs As New FileStream(fn(0), FileMode.Open, FileAccess.Read)
            Dim ms As New MemoryStream
            fs.CopyTo(ms)
            Try
                PictureBox1.Image = Image.FromStream(ms)
            Catch ex As Exception
                MessageBox.Show("読み込める画像ではありません", "画像読み込み", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
            fn = Nothing
        End Using
        yoko = PictureBox1.Width
        tate = PictureBox1.Height
        Yokox.Value = yoko
        Tatey.Value = tate
        PictureBox2.Image = PictureBox1.Image
        Call Awase()
    End Sub

    ''' <summary>
    ''' Copy is allowed only for file lists; other data leaves the effect at None, so DragDrop does
    ''' not fire for it.
    ''' </summary>
    Private Sub PictureBox1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        'コントロール内にドラッグされたとき実行される
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            '	ファイルの場合
            e.Effect = DragDropEffects.Copy	  '	コピーの操作を許可する
        End If
    End Sub

    Private Sub PictureBox2_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox2.DragEnter
        'コントロール内にドラッグされたとき実行される
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            '	ファイルの場合
            e.Effect = DragDropEffects.Copy	  '	コピーの操作を許可する
        End If
    End Sub

#End Region

    ''' <summary>
    ''' ButtonEx1 holds focus after most actions, so this is the form's keyboard entry point. Ctrl+V
    ''' pastes at any time; Ctrl+C and the arrow keys act only once an image is loaded (Label3
    ''' visible). Each arrow key changes one size by a pixel and sets ty so the ValueChanged handler
    ''' treats the change as user input and resamples.
    ''' </summary>
    Private Sub ButtonEx1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonEx1.KeyDown
        If e.KeyCode = Keys.V AndAlso e.Control Then
            Cbpast()
        Else
            If Label3.Visible = True Then
                If e.KeyCode = Keys.C AndAlso e.Control Then
                    Cbcopy()
                Else
                    If ButtonEx1.Focused = True Then
                        Dim arrowKey As Integer = 0
                        If e.KeyCode = Keys.Left Then
                            arrowKey = 1
                            ty = 1
                            Yokox.Value = Yokox.Value - 1
                        End If
                        If e.KeyCode = Keys.Right Then
                            arrowKey = 1
                            ty = 1
                            Yokox.Value = Yokox.Value + 1
                        End If
                        If e.KeyCode = Keys.Down Then
                            arrowKey = 1
                            ty = 2
                            Tatey.Value = Tatey.Value + 1

                        End If
                        If e.KeyCode = Keys.Up Then
                            arrowKey = 1
                            ty = 2
                            Tatey.Value = Tatey.Value - 1
                        End If
                        ' The handles are placed again from PictureBox2's size after the size
                        ' handler has run.
                        If arrowKey = 1 Then
                            Sikaku.Left = Panel1.Left + PictureBox2.Width
                            Sikaku.Top = Panel1.Top + PictureBox2.Height

                            Sikakum.Left = Panel1.Left + PictureBox2.Width
                            Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
                            Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
                            Sikakud.Top = Panel1.Top + PictureBox2.Height
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Restores the original: the original Image object is shown again at its own size, and yoko
    ''' and tate are re-read from PictureBox1. A sound file from the current directory is played.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        PictureBox2.Left = 0
        PictureBox2.Top = 0
        yoko = PictureBox1.Width
        tate = PictureBox1.Height
        PictureBox2.Width = PictureBox1.Width
        PictureBox2.Height = PictureBox1.Height
        PictureBox2.Image = PictureBox1.Image
        Yokox.Value = yoko
        Tatey.Value = tate
        Sikaku.Left = Panel1.Left + PictureBox2.Width
        Sikaku.Top = Panel1.Top + PictureBox2.Height

        Sikakum.Left = Panel1.Left + PictureBox2.Width
        Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
        Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
        Sikakud.Top = Panel1.Top + PictureBox2.Height

        player = New SoundPlayer(CurDir() + "\shu.wav")
        player.Play()
        ButtonEx1.Focus()
    End Sub

    ''' <summary>
    ''' Turns the ratio lock on and fits the dependent side: portrait or square originals derive
    ''' height from width, landscape ones derive width from height.
    ''' </summary>
    Private Sub RadioButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        CheckBox1.Checked = True
        If yoko <= tate Then
            Tatey.Value = Int(Yokox.Value * tate / yoko)
        Else
            Yokox.Value = Int(Tatey.Value * yoko / tate) '8で割り算しても 01でも03でもVisorllは１を返す
        End If
        PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox2.Width = Convert.ToInt32(Yokox.Value)
        PictureBox2.Height = Convert.ToInt32(Tatey.Value)
        Sikaku.Left = Panel1.Left + PictureBox2.Width
        Sikaku.Top = Panel1.Top + PictureBox2.Height
    End Sub

    ''' <summary>
    ''' Pressing a size box marks it as the driving side before its spin arrows change the value.
    ''' </summary>
    Private Sub Yokox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Yokox.MouseDown
        ty = 1
    End Sub

    Private Sub Tatey_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tatey.MouseDown
        ty = 2
    End Sub

    Private Sub Cmsc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Cbcopy()
        ButtonEx1.Focus()
    End Sub

    ''' <summary>
    ''' Renders PictureBox2's image at the displayed size into PictureBox3, puts it on the
    ''' clipboard, shows a centred confirmation in the hint label regardless of stm, and plays a
    ''' sound from the current directory.
    ''' </summary>
    Public Sub Cbcopy()
        cbcp = 1
        PictureBox3.Image = Magnify(PictureBox2.Image, Drawing2D.InterpolationMode.Low) 'イメージ
        Clipboard.SetImage(PictureBox3.Image)
        Setumei.Text = "クリップボードに保存しました。"
        Setumei.Left = (Me.Width - 200) / 2
        Setumei.Top = Me.Height / 2 - 20
        Setumei.Visible = True
        player = New SoundPlayer(CurDir() + "\prin.wav")
        player.Play()
    End Sub

    ''' <summary>
    ''' Same paste flow as Cbpast, then focus returns to ButtonEx1.
    ''' </summary>
    Private Sub Cmsv_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Clipboard.ContainsImage = True Then
            PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
            Dim img2 As Image = Clipboard.GetImage
            If img2 IsNot Nothing Then
                PictureBox1.Image = img2
                yoko = PictureBox1.Width
                tate = PictureBox1.Height
                Yokox.Value = yoko
                Tatey.Value = tate
                PictureBox2.Image = PictureBox1.Image
                Call Awase()
            Else
                MessageBox.Show("貼り付ける画像はありません", "画像貼り付け", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show("貼り付ける画像はありません", "画像貼り付け", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        ButtonEx1.Focus()
    End Sub

    ''' <summary>
    ''' After the ratio lock is toggled, refits the size to the original ratio. Example: a 400×300
    ''' original shown at 300×150 has yoko &gt; tate, so the width is recomputed from the height,
    ''' Int(150*400/300)=200, giving 200×150. The side handles are hidden while the lock is on,
    ''' because their move handlers act only without it.
    ''' </summary>
    Private Sub CheckBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseUp
        If yoko <= tate Then
            Tatey.Value = Int(Yokox.Value * tate / yoko)
        Else
            Yokox.Value = Int(Tatey.Value * yoko / tate) '8で割り算しても 01でも03でもVisorllは１を返す
        End If
        PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox2.Width = Convert.ToInt32(Yokox.Value)
        PictureBox2.Height = Convert.ToInt32(Tatey.Value)
        PictureBox2.Left = 0
        PictureBox2.Top = 0
        Panel1.VerticalScroll.Value = 0
        Panel1.HorizontalScroll.Value = 0
        PictureBox2.Left = 0
        PictureBox2.Top = 0
        Sikaku.Left = Panel1.Left + PictureBox2.Width
        Sikaku.Top = Panel1.Top + PictureBox2.Height
        Sikakum.Left = Panel1.Left + PictureBox2.Width
        Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
        Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
        Sikakud.Top = Panel1.Top + PictureBox2.Height
        If CheckBox1.Checked = True Then
            Sikakud.Visible = False
            Sikakum.Visible = False
        Else
            Sikakud.Visible = True
            Sikakum.Visible = True
        End If
        Setumei.Visible = False

        ButtonEx1.Focus()
    End Sub

#Region " メニュー "

    Private Sub Gzcopy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gzcopy.MouseLeave
        Setumei.Visible = False
    End Sub

    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        Setumei.Left = 250
        Setumei.Top = PictureBox1.Bottom + 30
        Setumei.Text = "↑画像ファイルをここにドラッグ＆ドロップしてもＯＫ"
        Setumei.Visible = True
    End Sub

    ''' <summary>
    ''' Clipboard paste from the toolbar button; unlike Cbpast, it makes PictureBox2 visible and
    ''' plays a sound after loading.
    ''' </summary>
    Private Sub Gzpast_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gzpast.MouseDown
        If Clipboard.ContainsImage = True Then
            PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
            Dim img2 As Image = Clipboard.GetImage
            If img2 IsNot Nothing Then
                PictureBox2.Visible = True
                PictureBox1.Image = img2
                yoko = PictureBox1.Width
                tate = PictureBox1.Height
                Yokox.Value = yoko
                Tatey.Value = tate
                PictureBox2.Image = PictureBox1.Image
                Call Awase()
                player = New SoundPlayer(CurDir() + "\shu.wav")
                player.Play()
            Else
                MessageBox.Show("貼り付ける画像はありません", "画像貼り付け", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show("貼り付ける画像はありません", "画像貼り付け", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Each wheel event changes the width by 1 pixel whatever the size of Delta, going through the
    ''' width box and its handler.
    ''' </summary>
    Private Sub ButtonEx1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonEx1.MouseWheel
        ty = 1
        If e.Delta < 0 Then
            Yokox.Value = Yokox.Value - 1
        Else
            Yokox.Value = Yokox.Value + 1
        End If
    End Sub

#End Region

#Region " 拡縮過程 "

    ''' <summary>
    ''' Switches interpolation to nearest neighbour and resamples. The size is captured first and
    ''' written back before a second Kekka, so the second pass renders at the size that was shown
    ''' when the item was clicked.
    ''' </summary>
    Private Sub Situ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Situ1.Click
        Dim pb2w, pb2h As Integer
        pb2w = PictureBox2.Width
        pb2h = PictureBox2.Height

        situ = 1
        Situ1.Checked = True
        Situ2.Checked = False
        Situ3.Checked = False

        Call Kekka()
        PictureBox2.Width = pb2w
        PictureBox2.Height = pb2h
        Call Kekka()
    End Sub

    ''' <summary>
    ''' Same sequence as Situ1_Click, with high-quality bicubic (situ=2).
    ''' </summary>
    Private Sub Situ2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Situ2.Click

        Dim pb2w, pb2h As Integer
        pb2w = PictureBox2.Width
        pb2h = PictureBox2.Height

        situ = 2
        Situ1.Checked = False
        Situ2.Checked = True
        Situ3.Checked = False

        Call Kekka()
        PictureBox2.Width = pb2w
        PictureBox2.Height = pb2h

        Call Kekka()
    End Sub

    ''' <summary>
    ''' Same sequence as Situ1_Click, with the default mode (situ=3).
    ''' </summary>
    Private Sub Situ3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Situ3.Click
        Dim pb2w, pb2h As Integer
        pb2w = PictureBox2.Width
        pb2h = PictureBox2.Height

        situ = 3
        Situ1.Checked = False
        Situ2.Checked = False
        Situ3.Checked = True
        Call Kekka()
        PictureBox2.Width = pb2w
        PictureBox2.Height = pb2h
        Call Kekka()
    End Sub

#End Region

    '---------
    Private Sub Sikakum_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sikakum.MouseEnter
        ' Horizontal resize cursor and hint for the right-edge handle.
        Me.Cursor = System.Windows.Forms.Cursors.SizeWE
        Setumei.Left = Sikakum.Left + 10
        Setumei.Top = Sikakum.Top + 30
        Setumei.Text = "ドラッグして画像の横サイズを変更"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Sikakum_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sikakum.MouseLeave
        Setumei.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Sikakud_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sikakud.MouseEnter
        Me.Cursor = System.Windows.Forms.Cursors.SizeNS
        Setumei.Left = Sikakud.Left
        Setumei.Top = Sikakud.Top + 30
        Setumei.Text = "ドラッグして画像の縦サイズを変更"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Sikakud_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sikakud.MouseLeave
        Setumei.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Same press bookkeeping as Sikaku_MouseDown, for the right-edge handle.
    ''' </summary>
    Private Sub Sikakum_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikakum.MouseDown
        MX = e.X
        MY = e.Y
        skp = 1




        PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    ''' <summary>
    ''' Right-edge drag changes only the width, and only while the ratio lock is off, with the same
    ''' 8-pixel floor as the corner drag; all handles are then re-placed from PictureBox2's size so
    ''' the corner and bottom handles follow.
    ''' </summary>
    Private Sub Sikakum_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikakum.MouseMove
        If MX > 0 And MY > 0 Then
            CheckBox1.Visible = True

            Dim pXy As Int16 = Sikakum.Left + e.X - MX

            If CheckBox1.Checked = False Then
                If pXy - Panel1.Left >= 8 Then
                    PictureBox2.Width = pXy - Panel1.Left
                    Yokox.Value = PictureBox2.Width
                    Sikakum.Left = pXy
                End If
            End If


            Sikaku.Left = Panel1.Left + PictureBox2.Width
            Sikaku.Top = Panel1.Top + PictureBox2.Height
            Sikakum.Left = Panel1.Left + PictureBox2.Width
            Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
            Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
            Sikakud.Top = Panel1.Top + PictureBox2.Height

            Setumei.Left = Sikakum.Left + 10
            Setumei.Top = Sikakum.Top + 30
        End If
    End Sub
    ''' <summary>
    ''' Bottom-edge drag uses the same pattern on the vertical axis: the new bottom edge is the
    ''' handle's top plus the pointer's movement, and the height stays at 8 or more.
    ''' </summary>
    Private Sub Sikakud_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikakud.MouseMove
        If MX > 0 And MY > 0 Then
            CheckBox1.Visible = True
            If CheckBox1.Checked = False Then
                Dim pYy As Int16 = Sikakud.Top + e.Y - MY
                If pYy - Panel1.Top >= 8 Then
                    PictureBox2.Height = pYy - Panel1.Top
                    Tatey.Value = PictureBox2.Height
                    Sikakud.Top = pYy
                End If
            End If
            Sikaku.Left = Panel1.Left + PictureBox2.Width
            Sikaku.Top = Panel1.Top + PictureBox2.Height
            Sikakum.Left = Panel1.Left + PictureBox2.Width
            Sikakum.Top = Panel1.Top + (PictureBox2.Height / 2) - 5
            Sikakud.Left = Panel1.Left + (PictureBox2.Width / 2) - 5
            Sikakud.Top = Panel1.Top + PictureBox2.Height

            Setumei.Left = Sikakud.Left
            Setumei.Top = Sikakud.Top + 30
        End If
    End Sub
    Private Sub Sikakud_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikakud.MouseDown
        MX = e.X
        MY = e.Y
        skp = 1
        PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    ''' <summary>
    ''' Ends the drag and resamples once at the final size.
    ''' </summary>
    Private Sub Sikakud_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikakud.MouseUp
        MX = 0
        MY = 0
        skp = 0
        Kekka()
        ButtonEx1.Focus()
    End Sub
    Private Sub Sikakum_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sikakum.MouseUp
        MX = 0
        MY = 0
        skp = 0
        Kekka()
        ButtonEx1.Focus()
    End Sub

    '-----------
    Private Sub Kshin_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles kshin.MouseEnter
        Setumei.Left = 350 - 61
        Setumei.Top = 27
        Setumei.Text = "拡大縮小したときの画質"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Kshin_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles kshin.MouseLeave
        Setumei.Visible = False
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ButtonEx1.Focus()
    End Sub

    Private Sub Label3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseEnter
        Setumei.Left = 788 - 216
        Setumei.Top = 63
        Setumei.Text = "最初の状態に戻す"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    ''' <summary>
    ''' Loads through the file dialog. The check uses Contains on the lowercased extension, so
    ''' ".JPG" passes; any other extension loads nothing and shows no message. A decoding failure
    ''' shows a warning and, if the editing layout already existed (st=1), rebuilds it first;
    ''' Finally closes the dialog's stream in every case.
    ''' </summary>
    Private Sub Gzyomi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gzyomi.Click
        Dim ext As String
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Filter = _
            "Image Files(*.bmp; *.jpg; *.jpeg; *.png; *.gif)|" & _
            "*.bmp ; *.jpg; *.jpeg; *.png; *.gif"
        Dim r As DialogResult = OpenFileDialog1.ShowDialog()
        If r = DialogResult.OK Then
            ext = Path.GetExtension(OpenFileDialog1.FileName).ToLower

            Dim stream As Stream = OpenFileDialog1.OpenFile
            Try
                If ext.Contains("bmp") OrElse ext.Contains("jpg") OrElse ext.Contains("jpeg") OrElse ext.Contains("png") OrElse ext.Contains("gif") Then
                    PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
                    PictureBox1.Visible = True
                    ' The image reads its stream as long as it lives, so it gets a copy in memory.
                    Dim ms As New MemoryStream
                    stream.CopyTo(ms)
                    PictureBox1.Image = Image.FromStream(ms)
                    Sikaku.Visible = False
                    yoko = PictureBox1.Width
                    tate = PictureBox1.Height
                    Yokox.Value = yoko
                    Tatey.Value = tate
                    PictureBox2.Image = PictureBox1.Image
                    Call Awase()
                End If
            Catch ex As Exception
                If st = 1 Then Call Awase()
                MessageBox.Show("読み込める画像ではありません", "画像読み込み", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                stream.Close()
            End Try
        End If
        ButtonEx1.Focus()
    End Sub

    ''' <summary>
    ''' Only sets the filter and opens the dialog; SaveFileDialog1_FileOk writes the file.
    ''' </summary>
    Private Sub Savegz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Savegz.Click
        SaveFileDialog1.Filter = "PNG形式|*.png|JPEG形式|*.jpeg|JPG形式|*.jpg|GIF形式|*.gif|BMP形式|*.bmp"
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub Endd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Endd.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' After a user resize, enforces a minimum form size of 800×600 and fits Panel1 inside it.
    ''' </summary>
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        If Me.Width < 800 Then Me.Width = 800
        If Me.Height < 600 Then Me.Height = 600
        Panel1.Width = Me.Width - 40
        Panel1.Height = Me.Height - 120
    End Sub

    ''' <summary>
    ''' Once an image has been loaded, every size change re-runs Awase so the panel and handles
    ''' follow the form.
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If st = 1 Then
            Call Awase()
            Panel1.Width = Me.Width - 40
            Panel1.Height = Me.Height - 120
        End If
    End Sub

    Private Sub Yokox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Yokox.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) _
            OrElse e.KeyChar = ChrW(Keys.Escape) Then
            'パレット 押されたキーがEnter か Escであれば，キーイベントを 破棄する
            e.Handled = True
        End If
    End Sub

    Private Sub Tatey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Tatey.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) _
            OrElse e.KeyChar = ChrW(Keys.Escape) Then
            'パレット 押されたキーがEnter か Escであれば，キーイベントを 破棄する
            e.Handled = True
        End If
    End Sub

    Private Sub PictureBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseLeave
        Setumei.Visible = False
    End Sub

    Private Sub Gzyomi_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gzyomi.MouseEnter
        Setumei.Left = 63
        Setumei.Top = 27
        Setumei.Text = "画像の読み込み"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub Gzyomi_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gzyomi.MouseLeave
        Setumei.Visible = False
    End Sub

    Private Sub Savegz_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Savegz.MouseLeave
        Setumei.Visible = False
    End Sub

    Private Sub Savegz_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Savegz.MouseEnter
        Setumei.Left = 350 - 178
        Setumei.Top = 27
        Setumei.Text = "画像の保存"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    ''' <summary>
    ''' Toggles hints; turning them off also hides any hint shown now. The hover handlers read stm
    ''' each time.
    ''' </summary>
    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        If stm = 0 Then
            stm = 1
        Else
            stm = 0
            Setumei.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the manual from the current directory with the program associated with its type.
    ''' </summary>
    Private Sub Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help.Click
        System.Diagnostics.Process.Start(CurDir() + "\manualz.html")
    End Sub

    ''' <summary>
    ''' Toggles between white and grey backgrounds; the handles take Panel1's colour.
    ''' </summary>
    Private Sub CheckBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.Click
        If bkcolor = 0 Then
            bkcolor = 1
            Panel1.BackColor = Color.LightGray
            Me.BackColor = Color.WhiteSmoke
            Sikaku.BackColor = Color.LightGray
            Sikakud.BackColor = Color.LightGray
            Sikakum.BackColor = Color.LightGray
        Else
            bkcolor = 0
            Panel1.BackColor = Color.White
            Me.BackColor = Color.White
            Sikaku.BackColor = Color.White
            Sikakud.BackColor = Color.White
            Sikakum.BackColor = Color.White
        End If
    End Sub

    Private Sub CheckBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.MouseEnter
        Setumei.Visible = False
    End Sub

    Private Sub CheckBox3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.MouseEnter
        Setumei.Left = 555 - 81
        Setumei.Top = 62
        Setumei.Text = "背景を白かグレーにする"
        If stm = 1 Then Setumei.Visible = True
    End Sub

    Private Sub CheckBox3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.MouseLeave
        Setumei.Visible = False
    End Sub
 
End Class
