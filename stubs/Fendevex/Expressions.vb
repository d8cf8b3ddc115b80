' Stand-in for the maker's expression library (FENDEVEXExpressions, not to be had here): label
' texts with $$KEY tokens taken from a collection and [FIELD] references taken from a row.
Imports System.Text.RegularExpressions
Imports ESRI.ArcGIS.Geodatabase

Namespace FENDEVEXExpressions
    Public Class FENDEVEXExpressionEvaluator
        Private Shared ReadOnly FieldRef As New Regex("\[([^\[\]]+)\]")
        Private Shared ReadOnly TokenRef As New Regex("\$\$([A-Za-z_]+)")

        ''' <summary>False when the text is malformed (unbalanced brackets) or names a field the table lacks.</summary>
        Public Function VerifyExpression(ByVal pTable As ITable, ByVal sExpression As String) As Boolean
            If sExpression Is Nothing Then Return False
            If FieldRef.Replace(sExpression, "").IndexOfAny("[]".ToCharArray()) >= 0 Then Return False
            For Each m As Match In FieldRef.Matches(sExpression)
                If pTable.FindField(m.Groups(1).Value) < 0 Then Return False
            Next
            Return True
        End Function

        ''' <summary>Replaces each $$KEY with the collection's item of that key and each [FIELD]
        ''' with the row's value (empty for null).</summary>
        Public Function MakeLabel(ByVal pTable As ITable, ByVal pRow As IRow, ByVal sExpression As String, ByVal pValues As Collection) As String
            Dim s = TokenRef.Replace(sExpression, Function(m) If(pValues IsNot Nothing AndAlso pValues.Contains(m.Groups(1).Value), CStr(pValues(m.Groups(1).Value)), m.Value))
            Return FieldRef.Replace(s, Function(m)
                                           Dim v = pRow.Value(pTable.FindField(m.Groups(1).Value))
                                           Return If(IsDBNull(v) OrElse v Is Nothing, "", CStr(v))
                                       End Function)
        End Function
    End Class
End Namespace
