Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QCfetcher.Status
        End Sub

    End Class

End Namespace
