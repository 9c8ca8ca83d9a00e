Option Explicit On

Namespace My

    ''' <summary>
    ''' 起動(メインフォームはfrmFileExtendCopy)
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.talleDor.frmFileExtendCopy
        End Sub

    End Class

End Namespace
