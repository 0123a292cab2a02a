Namespace My

    Partial Friend Class MyApplication

        'メイン フォームを FrmMain に設定します。
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Dicom_JpgDispEdit.FrmMain
        End Sub

    End Class

End Namespace
