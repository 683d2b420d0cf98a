' Stand-in for DevExpress.XtraEditors.XtraMessageBox (DevExpress WinForms, not served by any
' registry here): shows the WinForms modal message box and returns the user's answer.
Namespace DevExpress.XtraEditors

    Public NotInheritable Class XtraMessageBox

        ''' <summary>Long lines are wrapped by the WinForms message box itself.</summary>
        Public Shared Property SmartTextWrap As Boolean

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function

    End Class

End Namespace
