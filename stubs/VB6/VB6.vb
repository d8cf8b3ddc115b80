' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library, not to be had
' here): the two members the project calls, Format and GetItemString.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        ''' <summary>Formats a value with a VB6 format string ("000" pads numbers with zeros).</summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        ''' <summary>The text a list box shows for the item at Index.</summary>
        Public Function GetItemString(ByVal LB As System.Windows.Forms.ListBox, ByVal Index As Integer) As String
            Return LB.GetItemText(LB.Items(Index))
        End Function
    End Module
End Namespace
