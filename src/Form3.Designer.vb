<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox37 = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label22 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button8 = New System.Windows.Forms.Button
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.TextBox27 = New System.Windows.Forms.TextBox
        Me.TextBox28 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Button11 = New System.Windows.Forms.Button
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.TextBox29 = New System.Windows.Forms.TextBox
        Me.TextBox30 = New System.Windows.Forms.TextBox
        Me.TextBox31 = New System.Windows.Forms.TextBox
        Me.TextBox32 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Button12 = New System.Windows.Forms.Button
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.TextBox33 = New System.Windows.Forms.TextBox
        Me.TextBox34 = New System.Windows.Forms.TextBox
        Me.TextBox35 = New System.Windows.Forms.TextBox
        Me.TextBox36 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Button13 = New System.Windows.Forms.Button
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.TextBox38 = New System.Windows.Forms.TextBox
        Me.TextBox39 = New System.Windows.Forms.TextBox
        Me.TextBox40 = New System.Windows.Forms.TextBox
        Me.TextBox41 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Button17 = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(420, 217)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(412, 191)
        Me.TabPage1.Text = "ファイル"
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ListView2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(412, 191)
        Me.TabPage2.Text = "タグ"
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(3, 3)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Size = New System.Drawing.Size(406, 144)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ListView2
        '
        Me.ListView2.GridLines = True
        Me.ListView2.Location = New System.Drawing.Point(3, 3)
        Me.ListView2.Size = New System.Drawing.Size(406, 144)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 235)
        Me.Panel1.Size = New System.Drawing.Size(982, 437)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 1
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(776, 3)
        Me.PictureBox2.Size = New System.Drawing.Size(200, 150)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(640, 480)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox3.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(440, 15)
        Me.Label19.Size = New System.Drawing.Size(60, 13)
        Me.Label19.Text = "フォルダ"
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 3
        '
        'TextBox37
        '
        Me.TextBox37.Location = New System.Drawing.Point(510, 12)
        Me.TextBox37.Size = New System.Drawing.Size(180, 20)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.TabIndex = 4
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(440, 38)
        Me.Button2.Size = New System.Drawing.Size(80, 24)
        Me.Button2.Text = "フォルダ"
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 5
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(525, 38)
        Me.Button3.Size = New System.Drawing.Size(80, 24)
        Me.Button3.Text = "表示"
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 6
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(610, 38)
        Me.Button6.Size = New System.Drawing.Size(80, 24)
        Me.Button6.Text = "一括変換"
        Me.Button6.Name = "Button6"
        Me.Button6.TabIndex = 7
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(440, 69)
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.Text = "検査種別"
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 8
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(510, 66)
        Me.ComboBox1.Size = New System.Drawing.Size(95, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(440, 95)
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.Text = "検査日"
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 10
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(510, 92)
        Me.DateTimePicker1.Size = New System.Drawing.Size(180, 20)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.TabIndex = 11
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(440, 121)
        Me.Label22.Size = New System.Drawing.Size(60, 13)
        Me.Label22.Text = "文字サイズ"
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 12
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(530, 118)
        Me.ComboBox2.Size = New System.Drawing.Size(75, 21)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.TabIndex = 13
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(440, 147)
        Me.Label23.Size = New System.Drawing.Size(60, 13)
        Me.Label23.Text = "背景色"
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 14
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(530, 144)
        Me.ComboBox3.Size = New System.Drawing.Size(75, 21)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.TabIndex = 15
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(440, 173)
        Me.Label24.Size = New System.Drawing.Size(60, 13)
        Me.Label24.Text = "文字色"
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 16
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(530, 170)
        Me.ComboBox4.Size = New System.Drawing.Size(75, 21)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.TabIndex = 17
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(440, 199)
        Me.Label25.Size = New System.Drawing.Size(60, 13)
        Me.Label25.Text = "保存形式"
        Me.Label25.Name = "Label25"
        Me.Label25.TabIndex = 18
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(530, 196)
        Me.ComboBox5.Size = New System.Drawing.Size(75, 21)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.TabIndex = 19
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(610, 118)
        Me.Button14.Size = New System.Drawing.Size(80, 24)
        Me.Button14.Text = "文字入れ"
        Me.Button14.Name = "Button14"
        Me.Button14.TabIndex = 20
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(610, 144)
        Me.Button15.Size = New System.Drawing.Size(80, 24)
        Me.Button15.Text = "縮小表示"
        Me.Button15.Name = "Button15"
        Me.Button15.TabIndex = 21
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(610, 170)
        Me.Button16.Size = New System.Drawing.Size(80, 24)
        Me.Button16.Text = "H"
        Me.Button16.Name = "Button16"
        Me.Button16.TabIndex = 22
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(610, 196)
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.Text = "閉じる"
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 23
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(732, 3)
        Me.Label26.Size = New System.Drawing.Size(60, 13)
        Me.Label26.Text = "始X"
        Me.Label26.Name = "Label26"
        Me.Label26.TabIndex = 24
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(772, 3)
        Me.Label27.Size = New System.Drawing.Size(60, 13)
        Me.Label27.Text = "始Y"
        Me.Label27.Name = "Label27"
        Me.Label27.TabIndex = 25
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(812, 3)
        Me.Label28.Size = New System.Drawing.Size(60, 13)
        Me.Label28.Text = "終X"
        Me.Label28.Name = "Label28"
        Me.Label28.TabIndex = 26
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(852, 3)
        Me.Label29.Size = New System.Drawing.Size(60, 13)
        Me.Label29.Text = "終Y"
        Me.Label29.Name = "Label29"
        Me.Label29.TabIndex = 27
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(892, 3)
        Me.Label30.Size = New System.Drawing.Size(60, 13)
        Me.Label30.Text = "文字"
        Me.Label30.Name = "Label30"
        Me.Label30.TabIndex = 28
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(700, 22)
        Me.RadioButton1.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton1.Text = "1"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabIndex = 29
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(730, 20)
        Me.TextBox9.Size = New System.Drawing.Size(38, 20)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.TabIndex = 30
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(770, 20)
        Me.TextBox10.Size = New System.Drawing.Size(38, 20)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.TabIndex = 31
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(810, 20)
        Me.TextBox11.Size = New System.Drawing.Size(38, 20)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.TabIndex = 32
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(850, 20)
        Me.TextBox12.Size = New System.Drawing.Size(38, 20)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.TabIndex = 33
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(890, 20)
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 34
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(994, 19)
        Me.Button7.Size = New System.Drawing.Size(30, 22)
        Me.Button7.Text = "C"
        Me.Button7.Name = "Button7"
        Me.Button7.TabIndex = 35
        Me.Button7.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(700, 48)
        Me.RadioButton2.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton2.Text = "2"
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabIndex = 36
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(730, 46)
        Me.TextBox13.Size = New System.Drawing.Size(38, 20)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.TabIndex = 37
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(770, 46)
        Me.TextBox14.Size = New System.Drawing.Size(38, 20)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.TabIndex = 38
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(810, 46)
        Me.TextBox15.Size = New System.Drawing.Size(38, 20)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.TabIndex = 39
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(850, 46)
        Me.TextBox16.Size = New System.Drawing.Size(38, 20)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.TabIndex = 40
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(890, 46)
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 41
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(994, 45)
        Me.Button8.Size = New System.Drawing.Size(30, 22)
        Me.Button8.Text = "C"
        Me.Button8.Name = "Button8"
        Me.Button8.TabIndex = 42
        Me.Button8.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(700, 74)
        Me.RadioButton3.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton3.Text = "3"
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabIndex = 43
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(730, 72)
        Me.TextBox17.Size = New System.Drawing.Size(38, 20)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.TabIndex = 44
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(770, 72)
        Me.TextBox18.Size = New System.Drawing.Size(38, 20)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.TabIndex = 45
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(810, 72)
        Me.TextBox19.Size = New System.Drawing.Size(38, 20)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.TabIndex = 46
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(850, 72)
        Me.TextBox20.Size = New System.Drawing.Size(38, 20)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.TabIndex = 47
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(890, 72)
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.TabIndex = 48
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(994, 71)
        Me.Button9.Size = New System.Drawing.Size(30, 22)
        Me.Button9.Text = "C"
        Me.Button9.Name = "Button9"
        Me.Button9.TabIndex = 49
        Me.Button9.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(700, 100)
        Me.RadioButton4.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton4.Text = "4"
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabIndex = 50
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(730, 98)
        Me.TextBox21.Size = New System.Drawing.Size(38, 20)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.TabIndex = 51
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(770, 98)
        Me.TextBox22.Size = New System.Drawing.Size(38, 20)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.TabIndex = 52
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(810, 98)
        Me.TextBox23.Size = New System.Drawing.Size(38, 20)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.TabIndex = 53
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(850, 98)
        Me.TextBox24.Size = New System.Drawing.Size(38, 20)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.TabIndex = 54
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(890, 98)
        Me.TextBox4.Size = New System.Drawing.Size(100, 20)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.TabIndex = 55
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(994, 97)
        Me.Button10.Size = New System.Drawing.Size(30, 22)
        Me.Button10.Text = "C"
        Me.Button10.Name = "Button10"
        Me.Button10.TabIndex = 56
        Me.Button10.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(700, 126)
        Me.RadioButton8.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton8.Text = "8"
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.TabIndex = 57
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(730, 124)
        Me.TextBox25.Size = New System.Drawing.Size(38, 20)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.TabIndex = 58
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(770, 124)
        Me.TextBox26.Size = New System.Drawing.Size(38, 20)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.TabIndex = 59
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(810, 124)
        Me.TextBox27.Size = New System.Drawing.Size(38, 20)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.TabIndex = 60
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(850, 124)
        Me.TextBox28.Size = New System.Drawing.Size(38, 20)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.TabIndex = 61
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(890, 124)
        Me.TextBox8.Size = New System.Drawing.Size(100, 20)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.TabIndex = 62
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(994, 123)
        Me.Button11.Size = New System.Drawing.Size(30, 22)
        Me.Button11.Text = "C"
        Me.Button11.Name = "Button11"
        Me.Button11.TabIndex = 63
        Me.Button11.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(700, 152)
        Me.RadioButton5.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton5.Text = "5"
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.TabIndex = 64
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(730, 150)
        Me.TextBox29.Size = New System.Drawing.Size(38, 20)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.TabIndex = 65
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(770, 150)
        Me.TextBox30.Size = New System.Drawing.Size(38, 20)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.TabIndex = 66
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(810, 150)
        Me.TextBox31.Size = New System.Drawing.Size(38, 20)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.TabIndex = 67
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(850, 150)
        Me.TextBox32.Size = New System.Drawing.Size(38, 20)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.TabIndex = 68
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(890, 150)
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.TabIndex = 69
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(994, 149)
        Me.Button12.Size = New System.Drawing.Size(30, 22)
        Me.Button12.Text = "C"
        Me.Button12.Name = "Button12"
        Me.Button12.TabIndex = 70
        Me.Button12.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(700, 178)
        Me.RadioButton6.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton6.Text = "6"
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabIndex = 71
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(730, 176)
        Me.TextBox33.Size = New System.Drawing.Size(38, 20)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.TabIndex = 72
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(770, 176)
        Me.TextBox34.Size = New System.Drawing.Size(38, 20)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.TabIndex = 73
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(810, 176)
        Me.TextBox35.Size = New System.Drawing.Size(38, 20)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.TabIndex = 74
        '
        'TextBox36
        '
        Me.TextBox36.Location = New System.Drawing.Point(850, 176)
        Me.TextBox36.Size = New System.Drawing.Size(38, 20)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.TabIndex = 75
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(890, 176)
        Me.TextBox7.Size = New System.Drawing.Size(100, 20)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.TabIndex = 76
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(994, 175)
        Me.Button13.Size = New System.Drawing.Size(30, 22)
        Me.Button13.Text = "C"
        Me.Button13.Name = "Button13"
        Me.Button13.TabIndex = 77
        Me.Button13.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(700, 204)
        Me.RadioButton7.Size = New System.Drawing.Size(30, 17)
        Me.RadioButton7.Text = "7"
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.TabIndex = 78
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'TextBox38
        '
        Me.TextBox38.Location = New System.Drawing.Point(730, 202)
        Me.TextBox38.Size = New System.Drawing.Size(38, 20)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.TabIndex = 79
        '
        'TextBox39
        '
        Me.TextBox39.Location = New System.Drawing.Point(770, 202)
        Me.TextBox39.Size = New System.Drawing.Size(38, 20)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.TabIndex = 80
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(810, 202)
        Me.TextBox40.Size = New System.Drawing.Size(38, 20)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.TabIndex = 81
        '
        'TextBox41
        '
        Me.TextBox41.Location = New System.Drawing.Point(850, 202)
        Me.TextBox41.Size = New System.Drawing.Size(38, 20)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.TabIndex = 82
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(890, 202)
        Me.TextBox6.Size = New System.Drawing.Size(100, 20)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.TabIndex = 83
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(994, 201)
        Me.Button17.Size = New System.Drawing.Size(30, 22)
        Me.Button17.Text = "C"
        Me.Button17.Name = "Button17"
        Me.Button17.TabIndex = 84
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1030, 690)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Text = "画像編集"
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox41)
        Me.Controls.Add(Me.TextBox40)
        Me.Controls.Add(Me.TextBox39)
        Me.Controls.Add(Me.TextBox38)
        Me.Controls.Add(Me.RadioButton7)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox36)
        Me.Controls.Add(Me.TextBox35)
        Me.Controls.Add(Me.TextBox34)
        Me.Controls.Add(Me.TextBox33)
        Me.Controls.Add(Me.RadioButton6)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox32)
        Me.Controls.Add(Me.TextBox31)
        Me.Controls.Add(Me.TextBox30)
        Me.Controls.Add(Me.TextBox29)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox28)
        Me.Controls.Add(Me.TextBox27)
        Me.Controls.Add(Me.TextBox26)
        Me.Controls.Add(Me.TextBox25)
        Me.Controls.Add(Me.RadioButton8)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox24)
        Me.Controls.Add(Me.TextBox23)
        Me.Controls.Add(Me.TextBox22)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox37)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form3"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
End Class
