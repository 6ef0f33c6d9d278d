<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Yokox = New System.Windows.Forms.NumericUpDown
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.Endd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.Gzyomi = New System.Windows.Forms.ToolStripMenuItem
        Me.Gzpast = New System.Windows.Forms.ToolStripMenuItem
        Me.Savegz = New System.Windows.Forms.ToolStripMenuItem
        Me.Gzcopy = New System.Windows.Forms.ToolStripMenuItem
        Me.kshin = New System.Windows.Forms.ToolStripMenuItem
        Me.Situ3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Situ1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Situ2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Help = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Tatey = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Gzsize = New System.Windows.Forms.Label
        Me.Setumei = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.Sikaku = New System.Windows.Forms.PictureBox
        Me.Sikakum = New System.Windows.Forms.PictureBox
        Me.Sikakud = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.ButtonEx1 = New kakusyuku.ButtonEx
        CType(Me.Yokox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Tatey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Sikaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Sikakum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Sikakud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Yokox
        '
        Me.Yokox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Yokox.Location = New System.Drawing.Point(65, 30)
        Me.Yokox.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.Yokox.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.Yokox.Name = "Yokox"
        Me.Yokox.Size = New System.Drawing.Size(74, 31)
        Me.Yokox.TabIndex = 32
        Me.Yokox.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Yokox.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Endd, Me.Gzyomi, Me.Gzpast, Me.Savegz, Me.Gzcopy, Me.kshin, Me.Help})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Endd
        '
        Me.Endd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.Endd.Name = "Endd"
        Me.Endd.Size = New System.Drawing.Size(57, 20)
        Me.Endd.Text = "終了(&F)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(57, 6)
        '
        'Gzyomi
        '
        Me.Gzyomi.Name = "Gzyomi"
        Me.Gzyomi.Size = New System.Drawing.Size(52, 20)
        Me.Gzyomi.Text = "開く(&F)"
        '
        'Gzpast
        '
        Me.Gzpast.Name = "Gzpast"
        Me.Gzpast.Size = New System.Drawing.Size(58, 20)
        Me.Gzpast.Text = "貼付(&V)"
        '
        'Savegz
        '
        Me.Savegz.Name = "Savegz"
        Me.Savegz.Size = New System.Drawing.Size(57, 20)
        Me.Savegz.Text = "保存(&S)"
        Me.Savegz.Visible = False
        '
        'Gzcopy
        '
        Me.Gzcopy.Name = "Gzcopy"
        Me.Gzcopy.Size = New System.Drawing.Size(59, 20)
        Me.Gzcopy.Text = "コピー(&C)"
        Me.Gzcopy.Visible = False
        '
        'kshin
        '
        Me.kshin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Situ3, Me.Situ1, Me.Situ2})
        Me.kshin.Name = "kshin"
        Me.kshin.Size = New System.Drawing.Size(82, 20)
        Me.kshin.Text = "拡縮画質(&R)"
        Me.kshin.Visible = False
        '
        'Situ3
        '
        Me.Situ3.Checked = True
        Me.Situ3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Situ3.Name = "Situ3"
        Me.Situ3.Size = New System.Drawing.Size(137, 22)
        Me.Situ3.Text = "ふつう"
        '
        'Situ1
        '
        Me.Situ1.Name = "Situ1"
        Me.Situ1.Size = New System.Drawing.Size(137, 22)
        Me.Situ1.Text = "くっきり"
        '
        'Situ2
        '
        Me.Situ2.Name = "Situ2"
        Me.Situ2.Size = New System.Drawing.Size(137, 22)
        Me.Situ2.Text = "きれいに縮小"
        '
        'Help
        '
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(65, 20)
        Me.Help.Text = "ヘルプ(H)"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Tatey
        '
        Me.Tatey.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Tatey.Location = New System.Drawing.Point(202, 30)
        Me.Tatey.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.Tatey.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.Tatey.Name = "Tatey"
        Me.Tatey.Size = New System.Drawing.Size(77, 31)
        Me.Tatey.TabIndex = 33
        Me.Tatey.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.Tatey.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 35)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 21)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "幅"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(152, 35)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 21)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "高さ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(572, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 23)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "元画像"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label3.Visible = False
        '
        'Gzsize
        '
        Me.Gzsize.AutoSize = True
        Me.Gzsize.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Gzsize.ForeColor = System.Drawing.Color.Black
        Me.Gzsize.Location = New System.Drawing.Point(656, 34)
        Me.Gzsize.Name = "Gzsize"
        Me.Gzsize.Size = New System.Drawing.Size(104, 21)
        Me.Gzsize.TabIndex = 27
        Me.Gzsize.Text = "500×350"
        Me.Gzsize.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Gzsize.Visible = False
        '
        'Setumei
        '
        Me.Setumei.AutoSize = True
        Me.Setumei.BackColor = System.Drawing.Color.White
        Me.Setumei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Setumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Setumei.ForeColor = System.Drawing.Color.Black
        Me.Setumei.Location = New System.Drawing.Point(392, 92)
        Me.Setumei.Name = "Setumei"
        Me.Setumei.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.Setumei.Size = New System.Drawing.Size(31, 20)
        Me.Setumei.TabIndex = 36
        Me.Setumei.Text = "説明"
        Me.Setumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Setumei.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(301, 42)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(112, 16)
        Me.CheckBox1.TabIndex = 45
        Me.CheckBox1.Text = "縦横比を維持する"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(12, 79)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(140, 71)
        Me.Panel1.TabIndex = 51
        Me.Panel1.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(86, 44)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(706, 7)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox2.TabIndex = 52
        Me.CheckBox2.Text = "説明表示"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(474, 42)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(80, 16)
        Me.CheckBox3.TabIndex = 53
        Me.CheckBox3.Text = "背景色(白)"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.Visible = False
        '
        'Sikaku
        '
        Me.Sikaku.BackColor = System.Drawing.Color.White
        Me.Sikaku.Image = Global.kakusyuku.My.Resources.Resources.sikaku
        Me.Sikaku.Location = New System.Drawing.Point(259, 92)
        Me.Sikaku.Margin = New System.Windows.Forms.Padding(0)
        Me.Sikaku.Name = "Sikaku"
        Me.Sikaku.Size = New System.Drawing.Size(10, 10)
        Me.Sikaku.TabIndex = 32
        Me.Sikaku.TabStop = False
        Me.Sikaku.Visible = False
        '
        'Sikakum
        '
        Me.Sikakum.Image = Global.kakusyuku.My.Resources.Resources.sikaku
        Me.Sikakum.Location = New System.Drawing.Point(303, 92)
        Me.Sikakum.Name = "Sikakum"
        Me.Sikakum.Size = New System.Drawing.Size(10, 10)
        Me.Sikakum.TabIndex = 50
        Me.Sikakum.TabStop = False
        Me.Sikakum.Visible = False
        '
        'Sikakud
        '
        Me.Sikakud.Image = Global.kakusyuku.My.Resources.Resources.sikaku
        Me.Sikakud.Location = New System.Drawing.Point(284, 92)
        Me.Sikakud.Name = "Sikakud"
        Me.Sikakud.Size = New System.Drawing.Size(10, 10)
        Me.Sikakud.TabIndex = 49
        Me.Sikakud.TabStop = False
        Me.Sikakud.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(195, 168)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(406, 175)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 37
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.Location = New System.Drawing.Point(654, 421)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(118, 111)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 40
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'ButtonEx1
        '
        Me.ButtonEx1.Location = New System.Drawing.Point(34, 376)
        Me.ButtonEx1.Name = "ButtonEx1"
        Me.ButtonEx1.Size = New System.Drawing.Size(66, 23)
        Me.ButtonEx1.TabIndex = 35
        Me.ButtonEx1.Text = "ButtonEx1"
        Me.ButtonEx1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Sikaku)
        Me.Controls.Add(Me.Sikakum)
        Me.Controls.Add(Me.Sikakud)
        Me.Controls.Add(Me.Setumei)
        Me.Controls.Add(Me.ButtonEx1)
        Me.Controls.Add(Me.Yokox)
        Me.Controls.Add(Me.Tatey)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Gzsize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximumSize = New System.Drawing.Size(3000, 2000)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "拡大・縮小"
        CType(Me.Yokox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Tatey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Sikaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Sikakum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Sikakud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Yokox As System.Windows.Forms.NumericUpDown
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Tatey As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Gzsize As System.Windows.Forms.Label
    Friend WithEvents Gzcopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sikaku As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonEx1 As kakusyuku.ButtonEx
    Friend WithEvents Setumei As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents kshin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Situ1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Situ2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Situ3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sikakud As System.Windows.Forms.PictureBox
    Friend WithEvents Sikakum As System.Windows.Forms.PictureBox
    Friend WithEvents Endd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Savegz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Gzyomi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Gzpast As System.Windows.Forms.ToolStripMenuItem

End Class
