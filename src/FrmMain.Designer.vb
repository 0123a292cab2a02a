<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox18 = New System.Windows.Forms.PictureBox
        Me.PictureBox19 = New System.Windows.Forms.PictureBox
        Me.PictureBox20 = New System.Windows.Forms.PictureBox
        Me.PictureBox21 = New System.Windows.Forms.PictureBox
        Me.PictureBox22 = New System.Windows.Forms.PictureBox
        Me.PictureBox23 = New System.Windows.Forms.PictureBox
        Me.PictureBox24 = New System.Windows.Forms.PictureBox
        Me.PictureBox25 = New System.Windows.Forms.PictureBox
        Me.PictureBox26 = New System.Windows.Forms.PictureBox
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Button9 = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.PictureBox14 = New System.Windows.Forms.PictureBox
        Me.PictureBox15 = New System.Windows.Forms.PictureBox
        Me.PictureBox16 = New System.Windows.Forms.PictureBox
        Me.PictureBox17 = New System.Windows.Forms.PictureBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Button16 = New System.Windows.Forms.Button
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox1.Size = New System.Drawing.Size(940, 678)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox3.Size = New System.Drawing.Size(940, 678)
        Me.PictureBox3.Visible = False
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabIndex = 1
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox4.Size = New System.Drawing.Size(940, 678)
        Me.PictureBox4.Visible = False
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabIndex = 2
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox5.Size = New System.Drawing.Size(940, 678)
        Me.PictureBox5.Visible = False
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabIndex = 3
        Me.PictureBox5.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox2.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox6.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabIndex = 5
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox7.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabIndex = 6
        Me.PictureBox7.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox8.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabIndex = 7
        Me.PictureBox8.TabStop = False
        '
        'PictureBox18
        '
        Me.PictureBox18.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox18.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.TabIndex = 8
        Me.PictureBox18.TabStop = False
        '
        'PictureBox19
        '
        Me.PictureBox19.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox19.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.TabIndex = 9
        Me.PictureBox19.TabStop = False
        '
        'PictureBox20
        '
        Me.PictureBox20.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox20.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.TabIndex = 10
        Me.PictureBox20.TabStop = False
        '
        'PictureBox21
        '
        Me.PictureBox21.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox21.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.TabIndex = 11
        Me.PictureBox21.TabStop = False
        '
        'PictureBox22
        '
        Me.PictureBox22.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox22.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.TabIndex = 12
        Me.PictureBox22.TabStop = False
        '
        'PictureBox23
        '
        Me.PictureBox23.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox23.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.TabIndex = 13
        Me.PictureBox23.TabStop = False
        '
        'PictureBox24
        '
        Me.PictureBox24.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox24.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.TabIndex = 14
        Me.PictureBox24.TabStop = False
        '
        'PictureBox25
        '
        Me.PictureBox25.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox25.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.TabIndex = 15
        Me.PictureBox25.TabStop = False
        '
        'PictureBox26
        '
        Me.PictureBox26.Location = New System.Drawing.Point(-4000, -4000)
        Me.PictureBox26.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox26.Visible = False
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.TabIndex = 16
        Me.PictureBox26.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Location = New System.Drawing.Point(146, 3)
        Me.PictureBox9.Size = New System.Drawing.Size(512, 512)
        Me.PictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox9.Visible = False
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.TabIndex = 17
        Me.PictureBox9.TabStop = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(3, 3)
        Me.Button2.Size = New System.Drawing.Size(140, 28)
        Me.Button2.Text = "画像を開く"
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 18
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(3, 34)
        Me.Button3.Size = New System.Drawing.Size(68, 28)
        Me.Button3.Text = "前へ"
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 19
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(75, 34)
        Me.Button4.Size = New System.Drawing.Size(68, 28)
        Me.Button4.Text = "次へ"
        Me.Button4.Name = "Button4"
        Me.Button4.TabIndex = 20
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 67)
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.Text = "表示No"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 21
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(3, 83)
        Me.TextBox1.Size = New System.Drawing.Size(66, 20)
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 22
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(75, 83)
        Me.TextBox2.Size = New System.Drawing.Size(68, 20)
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 23
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(3, 109)
        Me.Button5.Size = New System.Drawing.Size(33, 26)
        Me.Button5.Text = "1"
        Me.Button5.Name = "Button5"
        Me.Button5.TabIndex = 24
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(38, 109)
        Me.Button6.Size = New System.Drawing.Size(33, 26)
        Me.Button6.Text = "2横"
        Me.Button6.Name = "Button6"
        Me.Button6.TabIndex = 25
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(73, 109)
        Me.Button7.Size = New System.Drawing.Size(33, 26)
        Me.Button7.Text = "2縦"
        Me.Button7.Name = "Button7"
        Me.Button7.TabIndex = 26
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(108, 109)
        Me.Button8.Size = New System.Drawing.Size(35, 26)
        Me.Button8.Text = "4"
        Me.Button8.Name = "Button8"
        Me.Button8.TabIndex = 27
        Me.Button8.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(3, 141)
        Me.RadioButton1.Size = New System.Drawing.Size(60, 17)
        Me.RadioButton1.Text = "拡大"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabIndex = 28
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(73, 141)
        Me.RadioButton2.Size = New System.Drawing.Size(60, 17)
        Me.RadioButton2.Text = "切取"
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabIndex = 29
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(3, 165)
        Me.TextBox3.Size = New System.Drawing.Size(140, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.TabIndex = 30
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(3, 189)
        Me.TextBox4.Size = New System.Drawing.Size(140, 20)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.TabIndex = 31
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(3, 215)
        Me.Button11.Size = New System.Drawing.Size(140, 26)
        Me.Button11.Text = "画像一括保存"
        Me.Button11.Name = "Button11"
        Me.Button11.TabIndex = 32
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(3, 243)
        Me.Button17.Size = New System.Drawing.Size(140, 26)
        Me.Button17.Text = "印刷配置"
        Me.Button17.Name = "Button17"
        Me.Button17.TabIndex = 33
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(3, 271)
        Me.Button18.Size = New System.Drawing.Size(140, 26)
        Me.Button18.Text = "画像編集"
        Me.Button18.Name = "Button18"
        Me.Button18.TabIndex = 34
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 299)
        Me.Button1.Size = New System.Drawing.Size(140, 26)
        Me.Button1.Text = "終了"
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 35
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(3, 330)
        Me.LinkLabel1.Size = New System.Drawing.Size(140, 13)
        Me.LinkLabel1.Text = "LinkLabel1"
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabIndex = 36
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 350)
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.Text = "ライセンス"
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 37
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(3, 366)
        Me.TextBox5.Size = New System.Drawing.Size(90, 20)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.TabIndex = 38
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(95, 364)
        Me.Button9.Size = New System.Drawing.Size(48, 24)
        Me.Button9.Text = "登録"
        Me.Button9.Name = "Button9"
        Me.Button9.TabIndex = 39
        Me.Button9.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(3, 394)
        Me.ListView1.Size = New System.Drawing.Size(140, 100)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 40
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(3, 498)
        Me.ListView2.Size = New System.Drawing.Size(140, 180)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.TabIndex = 41
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox10)
        Me.Panel1.Controls.Add(Me.PictureBox11)
        Me.Panel1.Controls.Add(Me.PictureBox12)
        Me.Panel1.Controls.Add(Me.PictureBox13)
        Me.Panel1.Controls.Add(Me.PictureBox14)
        Me.Panel1.Controls.Add(Me.PictureBox15)
        Me.Panel1.Controls.Add(Me.PictureBox16)
        Me.Panel1.Controls.Add(Me.PictureBox17)
        Me.Panel1.Controls.Add(Me.Button10)
        Me.Panel1.Controls.Add(Me.Button12)
        Me.Panel1.Controls.Add(Me.Button13)
        Me.Panel1.Controls.Add(Me.Button14)
        Me.Panel1.Controls.Add(Me.Button15)
        Me.Panel1.Controls.Add(Me.TextBox7)
        Me.Panel1.Controls.Add(Me.Button16)
        Me.Panel1.Controls.Add(Me.TextBox6)
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(790, 3)
        Me.Panel1.Size = New System.Drawing.Size(300, 550)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 42
        Me.Panel1.Visible = False
        '
        'PictureBox10
        '
        Me.PictureBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox10.Location = New System.Drawing.Point(5, 5)
        Me.PictureBox10.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.TabIndex = 0
        Me.PictureBox10.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox11.Location = New System.Drawing.Point(150, 5)
        Me.PictureBox11.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.TabIndex = 1
        Me.PictureBox11.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox12.Location = New System.Drawing.Point(5, 110)
        Me.PictureBox12.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.TabIndex = 2
        Me.PictureBox12.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox13.Location = New System.Drawing.Point(150, 110)
        Me.PictureBox13.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.TabIndex = 3
        Me.PictureBox13.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox14.Location = New System.Drawing.Point(5, 215)
        Me.PictureBox14.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.TabIndex = 4
        Me.PictureBox14.TabStop = False
        '
        'PictureBox15
        '
        Me.PictureBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox15.Location = New System.Drawing.Point(150, 215)
        Me.PictureBox15.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.TabIndex = 5
        Me.PictureBox15.TabStop = False
        '
        'PictureBox16
        '
        Me.PictureBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox16.Location = New System.Drawing.Point(5, 320)
        Me.PictureBox16.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.TabIndex = 6
        Me.PictureBox16.TabStop = False
        '
        'PictureBox17
        '
        Me.PictureBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox17.Location = New System.Drawing.Point(150, 320)
        Me.PictureBox17.Size = New System.Drawing.Size(140, 100)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.TabIndex = 7
        Me.PictureBox17.TabStop = False
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(5, 430)
        Me.Button10.Size = New System.Drawing.Size(92, 26)
        Me.Button10.Text = "2コマ印刷"
        Me.Button10.Name = "Button10"
        Me.Button10.TabIndex = 8
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(101, 430)
        Me.Button12.Size = New System.Drawing.Size(92, 26)
        Me.Button12.Text = "3コマ印刷"
        Me.Button12.Name = "Button12"
        Me.Button12.TabIndex = 9
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(197, 430)
        Me.Button13.Size = New System.Drawing.Size(92, 26)
        Me.Button13.Text = "8コマ印刷"
        Me.Button13.Name = "Button13"
        Me.Button13.TabIndex = 10
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(5, 460)
        Me.Button14.Size = New System.Drawing.Size(92, 26)
        Me.Button14.Text = "クリア"
        Me.Button14.Name = "Button14"
        Me.Button14.TabIndex = 11
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(5, 490)
        Me.Button15.Size = New System.Drawing.Size(92, 26)
        Me.Button15.Text = "選択保存"
        Me.Button15.Name = "Button15"
        Me.Button15.TabIndex = 12
        Me.Button15.UseVisualStyleBackColor = True
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(101, 492)
        Me.TextBox7.Size = New System.Drawing.Size(188, 20)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.TabIndex = 13
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(5, 520)
        Me.Button16.Size = New System.Drawing.Size(92, 26)
        Me.Button16.Text = "選択削除"
        Me.Button16.Name = "Button16"
        Me.Button16.TabIndex = 14
        Me.Button16.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(101, 522)
        Me.TextBox6.Size = New System.Drawing.Size(60, 20)
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.TabIndex = 15
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1094, 684)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Text = "Dicom Bmp画像表示"
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ListView2)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.PictureBox26)
        Me.Controls.Add(Me.PictureBox25)
        Me.Controls.Add(Me.PictureBox24)
        Me.Controls.Add(Me.PictureBox23)
        Me.Controls.Add(Me.PictureBox22)
        Me.Controls.Add(Me.PictureBox21)
        Me.Controls.Add(Me.PictureBox20)
        Me.Controls.Add(Me.PictureBox19)
        Me.Controls.Add(Me.PictureBox18)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "FrmMain"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
End Class
