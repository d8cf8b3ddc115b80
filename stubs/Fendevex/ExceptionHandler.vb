' Stand-in for the maker's exception dialog (FENDEVEXExceptionHandler, not to be had here): a
' message box with the message and the exception's text.
Imports System.Windows.Forms

Namespace FENDEVEXExceptionHandler
    Public Class HandledExceptionManager
        Public Enum UserErrorDefaultButton
            [Default] = 0
            Button1 = 1
            Button2 = 2
            Button3 = 3
        End Enum

        Public Shared Function ShowDialog(ByVal strWhatHappened As String, ByVal strHowUserAffected As String, ByVal strWhatUserCanDo As String, ByVal objException As Exception, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As UserErrorDefaultButton) As DialogResult
            Dim text = strWhatHappened & vbCrLf & strHowUserAffected & vbCrLf & strWhatUserCanDo & vbCrLf & If(objException Is Nothing, "", objException.Message)
            Dim def = If(DefaultButton = UserErrorDefaultButton.Button2, MessageBoxDefaultButton.Button2, If(DefaultButton = UserErrorDefaultButton.Button3, MessageBoxDefaultButton.Button3, MessageBoxDefaultButton.Button1))
            Return MessageBox.Show(text.Trim(), "Error", Buttons, Icon, def)
        End Function
    End Class
End Namespace
