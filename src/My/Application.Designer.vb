Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.H2482KC.frmH2482KC
        End Sub

    End Class

End Namespace
