Imports Dicom_JpgDispEdit

Public Class StartTests
    Inherits FormTest
    <Fact>
    Public Sub TrialCheckEndsTheProgram()
        Prepare()
        Dim app As New Dicom_JpgDispEdit.My.MyApplication
        Answer()
        app.Run(New String() {})
        ' Takes the ended program's quit message, which would end the next test's first dialog.
        Application.DoEvents()
        Assert.Equal({"試用期限がきました。"}, Messages)
        Dim main = Seen.OfType(Of FrmMain).Single()
        Assert.True(main.IsDisposed)
        Assert.False(main.Button18.Visible)
    End Sub
End Class
