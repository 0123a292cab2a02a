' Loads a picture file into PictureBox3 as the source image, then copies it 1:1 into PictureBox1
' or scaled to fit into PictureBox2, and lets the user mark up to eight rectangles on PictureBox1
' by dragging. MouseDown stores the start point in sPos, MouseMove draws a temporary outline from
' it, and MouseUp draws the outline into the bitmap and writes both corners into the four text
' boxes of the group whose radio button is checked. Button14 redraws PictureBox1 from PictureBox3,
' then paints each valid group's optional background and text. DrawImage must have loaded
' PictureBox3 first, or the copy routines return without drawing.
Imports System.IO

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' sPos holds the MouseEventArgs of the last left-button press on PictureBox1; MouseMove and
    ''' MouseUp read its X and Y as the fixed corner of the rectangle being dragged.
    ''' </summary>
    Private sPos, ePos As MouseEventArgs
    Public Sub DeleteFiles(ByVal pstrFolder As String)
        Dim r_DirInfo As DirectoryInfo
        Dim r_FileInfo As FileInfo

        ' A trailing backslash is appended so the folder path works with or without one; a folder
        ' that does not exist makes GetFiles throw to the caller.
        r_DirInfo = New DirectoryInfo(pstrFolder & "\")

        ' for .Net 2.0
        For Each r_FileInfo In r_DirInfo.GetFiles
            File.Delete(r_FileInfo.FullName)
        Next

    End Sub
    Public Sub DrawImage(ByVal pfileName As String)

        Dim strfileName As String, fs As FileStream

        strfileName = pfileName
        ' An empty path returns before the current image is touched, so PictureBox3 keeps what it
        ' shows.
        If Len(strfileName) = 0 Then
            Exit Sub
        End If

        ' The old image is disposed before the new file is opened, so if opening fails,
        ' PictureBox3 is left empty rather than showing a disposed image.
        With PictureBox3
            If (.Image Is Nothing) = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        ' ピクチャサイズをＡＵＴＯにセットしてから、Imageオブジェクトをセット
        Me.PictureBox3.SizeMode = PictureBoxSizeMode.AutoSize

        ' ファイルを読み込み,Streamを作成（注意：これはFileAccess.Writeだと例外が発生する）
        fs = New FileStream(strfileName, FileMode.Open, FileAccess.Read)
        ' Imageが使い続けるStreamはメモリに写し、ファイルは読み込みの成否によらず閉じる
        Dim ms As New MemoryStream(New BinaryReader(fs).ReadBytes(fs.Length))
        ' The file handle is released right after the bytes are copied, so the file can be
        ' replaced or deleted while the image stays on screen.
        fs.Close()

        ' Fileからイメージをロードする
        Me.PictureBox3.Image = Image.FromStream(ms)

    End Sub
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Each click shows or hides the scaled preview in PictureBox2 without redrawing it.
        If PictureBox2.Visible = True Then
            PictureBox2.Visible = False
        Else
            PictureBox2.Visible = True
        End If
    End Sub
    Public Sub Pic3ToPic2()
        Dim g As Graphics
        Dim height_pic2 As Long
        Dim width_pic2 As Long
        Dim width_pic3 As Long
        Dim height_pic3 As Long
        Dim scaleX As Single
        Dim scaleY As Single
        Dim scale As Single
        '
        With PictureBox3
            ' With no source image loaded there is nothing to scale, so PictureBox2 keeps its
            ' current content.
            If (.Image Is Nothing) = True Then
                Exit Sub
            End If
        End With

        width_pic2 = PictureBox2.Width
        height_pic2 = PictureBox2.Height
        width_pic3 = PictureBox3.Width
        height_pic3 = PictureBox3.Height
        ' The smaller of the two ratios becomes the uniform scale, so the whole image fits and
        ' keeps its aspect ratio. Example: PictureBox2 400x300 and PictureBox3 800x400 give scaleX
        ' 0.5 and scaleY 0.75, so scale is 0.5 and the image is drawn 400x200.
        scaleX = CType(width_pic2, Single) / CType(width_pic3, Single)
        scaleY = CType(height_pic2, Single) / CType(height_pic3, Single)
        scale = scaleX
        If scaleX >= scaleY Then
            scale = scaleY
        End If
        With PictureBox2
            .SizeMode = PictureBoxSizeMode.StretchImage
            ' The previous bitmap is disposed before it is replaced, so repeated previews do not
            ' pile up undisposed GDI+ images.
            If Not .Image Is Nothing Then .Image.Dispose()
            ' ここのbit数が重要！！
            .Image = New Bitmap(.Width, .Height)
            g = Graphics.FromImage(.Image)
            With g
                ' BackColor here is the form's background colour, not PictureBox2's, because the
                ' unqualified name refers to Me.
                .Clear(BackColor)
                .ResetTransform()
            End With
            ' The scale is applied to the Graphics, so the draw below can use PictureBox3's full
            ' size and still land inside the smaller bitmap.
            g.ScaleTransform(scale, scale)
            g.DrawImage(PictureBox3.Image, 0, 0, PictureBox3.Width, PictureBox3.Height)
            g.Dispose()
            .Refresh()
        End With
    End Sub
    Private Sub Form3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim x1, y1 As Integer
        ' Panel1 follows the form with fixed margins of 44 horizontally and 290 vertically, but
        ' never shrinks below 982x437. Example: a 1200x800 form gives 1156x510; a 900x600 form
        ' gives 856 and 310, which clamp to 982x437.
        x1 = Me.Width
        y1 = Me.Height

        Dim x2, y2 As Integer
        x2 = x1 - 44
        y2 = y1 - 290

        If x2 <= 982 Then
            x2 = 982
        End If
        If y2 <= 437 Then
            y2 = 437
        End If

        Panel1.Width = x2
        Panel1.Height = y2

    End Sub
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' The button caption holds the toggle state: "H" switches to the tall layout, with a
        ' 663-high tab control, 590-high list views and Panel1 hidden; any other caption restores
        ' the short layout and shows Panel1.
        If Button16.Text = "H" Then
            Button16.Text = "L"
            TabControl1.Height = 663
            ListView1.Height = 590
            ListView2.Height = 590

            Panel1.Visible = False
        Else
            Button16.Text = "H"
            TabControl1.Height = 217
            ListView1.Height = 144
            ListView2.Height = 144

            Panel1.Visible = True
        End If
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Only the left button starts a rectangle; other buttons leave sPos from the previous
        ' drag.
        If e.Button = MouseButtons.Left Then
            'sPosにmouse down時のEventArgsオブジェクトe を代入する
            Me.sPos = e
            'mouse moveイベントハンドラが始点座標を常に参照できるように
            Me.ePos = e
        End If
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim pen1 As Pen
        ' A pen is created on every move, even with no button held, and disposed at the end either
        ' way.
        pen1 = New Pen(System.Drawing.Color.DeepPink, 1.0)
        If e.Button = MouseButtons.Left Then
            'e.X,e.Yは移動後の座標を表す
            Dim gr As Graphics = PictureBox1.CreateGraphics()
            ' Refresh repaints PictureBox1 from its Image, erasing the previous outline, so only
            ' the outline for the current mouse position stays visible.
            PictureBox1.Refresh()
            'sPos,pen1,e.X,e.Yで長方形の描画
            gr.DrawRectangle(pen1, sPos.X, sPos.Y, e.X - sPos.X, e.Y - sPos.Y)
            gr.Dispose()
        End If
        pen1.Dispose()
    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim i_pWidth As Integer
        ' Index 0 is unused; indices 1 to 4 hold the start X and Y and the end X and Y.
        Dim g_rect(4) As Integer
        '
        Try
            i_pWidth = 1

            Dim pen2 As Pen
            pen2 = New Pen(Color.Magenta, i_pWidth)
            If e.Button = MouseButtons.Left Then
                'e.X,e.Yは移動後の座標を表す

                '元画像を保存するには、新たなBitmapを生成してコピーする必要がある
                Dim bmp As Bitmap = CType(PictureBox1.Image, Bitmap)
                PictureBox1.Image = New Bitmap(PictureBox1.Image)
                bmp.Dispose()
                Dim g As Graphics = Graphics.FromImage(PictureBox1.Image)

                'sPos,pen2,e.X,e.Yで長方形の描画
                g.DrawRectangle(pen2, sPos.X, sPos.Y, e.X - sPos.X, e.Y - sPos.Y)
                PictureBox1.Refresh()
                g.Dispose()

                ' Corners are stored as dragged, not normalised. Example: a drag from (30,40) to
                ' (130,90) stores 30, 40, 130, 90; a drag leftwards from (130,40) to (30,90)
                ' stores 130, 40, 30, 90, for which Button14 later skips the fill but still draws
                ' text at (130,40).
                g_rect(1) = sPos.X
                g_rect(2) = sPos.Y
                g_rect(3) = e.X
                g_rect(4) = e.Y

                ' Each radio button owns one group of four boxes: RadioButton1 fills 9-12, 2 fills
                ' 13-16, 3 fills 17-20, 4 fills 21-24, 8 fills 25-28, 5 fills 29-32, 6 fills 33-36
                ' and 7 fills 38-41.
                If RadioButton1.Checked = True Then
                    TextBox9.Text = g_rect(1)
                    TextBox10.Text = g_rect(2)
                    TextBox11.Text = g_rect(3)
                    TextBox12.Text = g_rect(4)
                End If
                If RadioButton2.Checked = True Then
                    TextBox13.Text = g_rect(1)
                    TextBox14.Text = g_rect(2)
                    TextBox15.Text = g_rect(3)
                    TextBox16.Text = g_rect(4)
                End If
                If RadioButton3.Checked = True Then
                    TextBox17.Text = g_rect(1)
                    TextBox18.Text = g_rect(2)
                    TextBox19.Text = g_rect(3)
                    TextBox20.Text = g_rect(4)
                End If
                If RadioButton4.Checked = True Then
                    TextBox21.Text = g_rect(1)
                    TextBox22.Text = g_rect(2)
                    TextBox23.Text = g_rect(3)
                    TextBox24.Text = g_rect(4)
                End If
                If RadioButton8.Checked = True Then
                    TextBox25.Text = g_rect(1)
                    TextBox26.Text = g_rect(2)
                    TextBox27.Text = g_rect(3)
                    TextBox28.Text = g_rect(4)
                End If
                If RadioButton5.Checked = True Then
                    TextBox29.Text = g_rect(1)
                    TextBox30.Text = g_rect(2)
                    TextBox31.Text = g_rect(3)
                    TextBox32.Text = g_rect(4)
                End If
                If RadioButton6.Checked = True Then
                    TextBox33.Text = g_rect(1)
                    TextBox34.Text = g_rect(2)
                    TextBox35.Text = g_rect(3)
                    TextBox36.Text = g_rect(4)
                End If
                If RadioButton7.Checked = True Then
                    TextBox38.Text = g_rect(1)
                    TextBox39.Text = g_rect(2)
                    TextBox40.Text = g_rect(3)
                    TextBox41.Text = g_rect(4)
                End If

            End If
            pen2.Dispose()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Stock brushes from Brushes are shared objects, so this method only picks them and never
    ''' disposes them; only the font is owned and disposed.
    ''' </summary>
    Public Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim g_rect(4) As Integer

        Dim t_brush, p_brush As Brush
        Dim fnt1 As Font
        ' Create font.
        fnt1 = New Font("ＭＳ ゴシック", 10)
        ' Create brush.
        t_brush = Brushes.Black
        p_brush = Brushes.Black
        '
        Try
            ' Repainting PictureBox1 from the source image first wipes earlier drag outlines and
            ' text, so only the current box contents are drawn. If PictureBox3 is empty,
            ' PictureBox1 keeps its current image and is drawn over.
            Pic3ToPic1()

            Dim sngFontSize As Single
            Dim strMoji(10) As String
            ' Val reads the leading number of the combo text, and anything at or below 6,
            ' including empty or non-numeric text that gives 0, is raised to 6. Example: "12"
            ' gives a 12-point font, "4" gives 6.
            sngFontSize = Val("" & ComboBox2.Text & "")
            If sngFontSize <= 6 Then sngFontSize = 6
            fnt1.Dispose()
            fnt1 = New Font("ＭＳ ゴシック", sngFontSize)

            Dim strMojiSaidaiKbn As String
            ' "01" means a background fill is wanted; only an unlisted or empty background colour
            ' switches it to "00", which turns off the fill for every group.
            strMojiSaidaiKbn = "01"

            strMoji(2) = "" & ComboBox3.Text & ""
            Select Case strMoji(2)
                Case "黒"
                    p_brush = Brushes.Black
                Case "橙"
                    p_brush = Brushes.Orange
                Case "赤"
                    p_brush = Brushes.Red
                Case "桃"
                    p_brush = Brushes.DeepPink
                Case "青"
                    p_brush = Brushes.Blue
                Case "白"
                    p_brush = Brushes.White
                Case Else
                    p_brush = Brushes.White
                    strMojiSaidaiKbn = "00"
            End Select

            strMoji(2) = "" & ComboBox4.Text & ""
            ' An unlisted or empty text colour leaves the black brush set above.
            Select Case strMoji(2)
                Case "黒"
                    t_brush = Brushes.Black
                Case "橙"
                    t_brush = Brushes.Orange
                Case "赤"
                    t_brush = Brushes.Red
                Case "桃"
                    t_brush = Brushes.DeepPink
                Case "青"
                    t_brush = Brushes.Blue
                Case "白"
                    t_brush = Brushes.White
            End Select

            ' Same copy-and-swap as in MouseUp, so all eight groups draw into a fresh bitmap
            ' through one Graphics object.
            Dim bmp As Bitmap = CType(PictureBox1.Image, Bitmap)
            PictureBox1.Image = New Bitmap(PictureBox1.Image)
            bmp.Dispose()
            Dim g As Graphics = Graphics.FromImage(PictureBox1.Image)

            ' Each group is read with Val, so a cleared box reads as 0 and the whole group is
            ' skipped by the test below; all four values must be at least 1.
            g_rect(1) = Val("" & TextBox9.Text & "")
            g_rect(2) = Val("" & TextBox10.Text & "")
            g_rect(3) = Val("" & TextBox11.Text & "")
            g_rect(4) = Val("" & TextBox12.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                ' The background is filled only when the rectangle is more than 10 pixels wide and
                ' tall and a listed colour was chosen. Example: 20, 20, 25, 60 gives a width of 5,
                ' so there is no fill, but the text is still drawn at (20,20).
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox1.Text & ""
                ' Text is anchored at the stored start corner and is not clipped to the rectangle,
                ' so long text can run past it.
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If


            ' The group RadioButton2 fills is drawn with TextBox2's text.
            g_rect(1) = Val("" & TextBox13.Text & "")
            g_rect(2) = Val("" & TextBox14.Text & "")
            g_rect(3) = Val("" & TextBox15.Text & "")
            g_rect(4) = Val("" & TextBox16.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox2.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' The group RadioButton3 fills is drawn with TextBox3's text.
            g_rect(1) = Val("" & TextBox17.Text & "")
            g_rect(2) = Val("" & TextBox18.Text & "")
            g_rect(3) = Val("" & TextBox19.Text & "")
            g_rect(4) = Val("" & TextBox20.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox3.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' The group RadioButton4 fills is drawn with TextBox4's text.
            g_rect(1) = Val("" & TextBox21.Text & "")
            g_rect(2) = Val("" & TextBox22.Text & "")
            g_rect(3) = Val("" & TextBox23.Text & "")
            g_rect(4) = Val("" & TextBox24.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox4.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' The group RadioButton8 fills is paired with TextBox8's text.
            g_rect(1) = Val("" & TextBox25.Text & "")
            g_rect(2) = Val("" & TextBox26.Text & "")
            g_rect(3) = Val("" & TextBox27.Text & "")
            g_rect(4) = Val("" & TextBox28.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox8.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' The group RadioButton5 fills is paired with TextBox5's text.
            g_rect(1) = Val("" & TextBox29.Text & "")
            g_rect(2) = Val("" & TextBox30.Text & "")
            g_rect(3) = Val("" & TextBox31.Text & "")
            g_rect(4) = Val("" & TextBox32.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox5.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' The group RadioButton6 fills is paired with TextBox7's text.
            g_rect(1) = Val("" & TextBox33.Text & "")
            g_rect(2) = Val("" & TextBox34.Text & "")
            g_rect(3) = Val("" & TextBox35.Text & "")
            g_rect(4) = Val("" & TextBox36.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox7.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' The group RadioButton7 fills is paired with TextBox6's text.
            g_rect(1) = Val("" & TextBox38.Text & "")
            g_rect(2) = Val("" & TextBox39.Text & "")
            g_rect(3) = Val("" & TextBox40.Text & "")
            g_rect(4) = Val("" & TextBox41.Text & "")
            If g_rect(1) >= 1 And g_rect(2) >= 1 And g_rect(3) >= 1 And g_rect(4) >= 1 Then
                If g_rect(3) - g_rect(1) > 10 And g_rect(4) - g_rect(2) > 10 Then
                    If strMojiSaidaiKbn = "01" Then
                        g.FillRectangle(p_brush, g_rect(1), g_rect(2), g_rect(3) - g_rect(1), g_rect(4) - g_rect(2))
                    End If
                End If
                strMoji(1) = "" & TextBox6.Text & ""
                g.DrawString(strMoji(1), fnt1, t_brush, g_rect(1), g_rect(2))
                '
            End If

            ' Refresh runs after all groups are drawn, so the result appears in one repaint; any
            ' exception before this point skips the repaint and is dropped by the Catch.
            PictureBox1.Refresh()
            g.Dispose()

        Catch ex As Exception
        Finally
            ' Finally disposes whichever font is current, either the initial one or the one
            ' rebuilt from the chosen size.
            fnt1.Dispose()
        End Try
    End Sub
    Public Sub Pic3ToPic1()
        Dim g As Graphics
        Dim scale As Single
        '
        With PictureBox3
            If (.Image Is Nothing) = True Then
                Exit Sub
            End If
        End With

        ' PictureBox1 takes the source image's size, and with a scale of 1 the copy is pixel for
        ' pixel, so mouse coordinates on PictureBox1 match image pixels and Button14 draws where
        ' the user dragged.
        PictureBox1.Width = PictureBox3.Width
        PictureBox1.Height = PictureBox3.Height

        scale = 1
        With PictureBox1
            .SizeMode = PictureBoxSizeMode.StretchImage
            ' The old bitmap is disposed before it is replaced, so earlier markup is discarded
            ' along with it.
            If Not .Image Is Nothing Then .Image.Dispose()
            ' ここのbit数が重要！！
            .Image = New Bitmap(.Width, .Height)
            g = Graphics.FromImage(.Image)
            With g
                .Clear(BackColor)
                .ResetTransform()
            End With
            g.ScaleTransform(scale, scale)
            g.DrawImage(PictureBox3.Image, 0, 0, PictureBox3.Width, PictureBox3.Height)
            g.Dispose()
            .Refresh()
        End With
    End Sub
    '
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Emptying the boxes makes Val return 0, so Button14 skips this group; these are the boxes
        ' RadioButton1 fills and TextBox1's text uses.
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Clears the group RadioButton2 fills, so Button14 stops drawing TextBox2's text.
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox15.Text = ""
        TextBox16.Text = ""
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Clears the group RadioButton3 fills, so Button14 stops drawing TextBox3's text.
        TextBox17.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""
        TextBox20.Text = ""
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Clears the group RadioButton4 fills, so Button14 stops drawing TextBox4's text.
        TextBox21.Text = ""
        TextBox22.Text = ""
        TextBox23.Text = ""
        TextBox24.Text = ""
    End Sub
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Clears the group RadioButton8 fills, so Button14 stops drawing TextBox8's text.
        TextBox25.Text = ""
        TextBox26.Text = ""
        TextBox27.Text = ""
        TextBox28.Text = ""
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Clears the group RadioButton5 fills, so Button14 stops drawing TextBox5's text.
        TextBox29.Text = ""
        TextBox30.Text = ""
        TextBox31.Text = ""
        TextBox32.Text = ""
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Clears the group RadioButton6 fills, so Button14 stops drawing TextBox7's text.
        TextBox33.Text = ""
        TextBox34.Text = ""
        TextBox35.Text = ""
        TextBox36.Text = ""
    End Sub
End Class
