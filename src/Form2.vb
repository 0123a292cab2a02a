''' <summary>
''' Lets the user pick one of the printers installed on the machine and reports the choice through
''' two globals. Load lists each installed printer name in ListView1 and resets the result to an
''' empty name and NG. Button1 stores the selected name with OK and closes; Button2 restores the
''' empty name and NG and closes.
''' </summary>
Public Class Form2
    '********************************************************************
    '初期処理
    '********************************************************************
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        OnInisetLV01()

        ' Because this reset runs on every load, closing the form any way other than Button1
        ' leaves NG, and an OK from an earlier showing never carries over.
        gstrPriterName = ""
        gstrPrintMode = "NG"

    End Sub

    Private Sub OnInisetLV01()

        Dim printer As String
        With ListView1
            .View = View.Details
            .Columns.Add("プリンター", 300, HorizontalAlignment.Left)
        End With

        ListView1.Items.Clear()
        ' InstalledPrinters yields the printer names as strings, and each one becomes one row with
        ' image index 0.
        For Each printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Me.ListView1.Items.Add(printer, 0)
        Next

    End Sub

    '--------------------------------------------------------------------
    '閉じる
    '--------------------------------------------------------------------
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        gstrPriterName = ""
        gstrPrintMode = "NG"

        Me.Close()

    End Sub

    '--------------------------------------------------------------------
    '印刷実行
    '--------------------------------------------------------------------
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Without a selection the click is ignored and the form stays open.
        If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub

        gstrPriterName = Me.ListView1.SelectedItems(0).SubItems(0).Text & ""
        gstrPrintMode = "OK"

        Me.Close()


    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click

        If ListView1.Items.Count = 0 Then Exit Sub

    End Sub


End Class
