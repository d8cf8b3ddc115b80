' Stand-in for the maker's exception dialog (FENDEVEXExceptionHandler, not to be had here): a
' message box with the message and the exception's text.
Imports System.Windows.Forms

Namespace FENDEVEXExceptionHandler
    Public Class HandledExceptionManager
        Public Enum UserErrorDefaultButton
            [Default] = 0
        End Enum

        Public Shared Function ShowDialog(ByVal strWhatHappened As String, ByVal strHowUserAffected As String, ByVal strWhatUserCanDo As String, ByVal objException As Exception, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As UserErrorDefaultButton) As DialogResult
            Dim text = strWhatHappened & vbCrLf & strHowUserAffected & vbCrLf & strWhatUserCanDo & vbCrLf & If(objException Is Nothing, "", objException.Message)
            Return MessageBox.Show(text.Trim(), "Error", Buttons, Icon)
        End Function
    End Class
End Namespace
