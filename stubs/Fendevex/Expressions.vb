' Stand-in for the maker's expression library (FENDEVEXExpressions, not to be had here): label
' texts with $$KEY tokens taken from a collection and [FIELD] references taken from a row, and a
' plain expression builder dialog.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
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

        ''' <summary>Shows the text with the table's fields and the tokens with their descriptions;
        ''' a double-clicked field or token is inserted. Returns the confirmed text, or "".</summary>
        Public Function EditExpression(ByVal pTable As ITable, ByVal sExpression As String, ByVal pTokens As Collection, ByVal pDescriptions As Collection) As String
            Using form As New Form With {.Text = "Expression Builder", .Width = 460, .Height = 360, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
                Dim fields As New ListBox With {.Name = "lstFields", .Left = 8, .Top = 8, .Width = 210, .Height = 150}
                For i = 0 To pTable.Fields.FieldCount - 1
                    If pTable.Fields.Field(i).Type <> esriFieldType.esriFieldTypeGeometry Then fields.Items.Add("[" & pTable.Fields.Field(i).Name & "]")
                Next
                Dim tokens As New ListBox With {.Name = "lstTokens", .Left = 226, .Top = 8, .Width = 210, .Height = 150}
                For Each t As String In pTokens
                    tokens.Items.Add(t & " - " & CStr(pDescriptions(t)))
                Next
                Dim text As New TextBox With {.Name = "txtExpression", .Left = 8, .Top = 166, .Width = 428, .Height = 100, .Multiline = True, .Text = sExpression}
                AddHandler fields.DoubleClick, Sub() If fields.SelectedItem IsNot Nothing Then text.SelectedText = CStr(fields.SelectedItem)
                AddHandler tokens.DoubleClick, Sub() If tokens.SelectedItem IsNot Nothing Then text.SelectedText = CStr(tokens.SelectedItem).Split(" "c)(0)
                Dim ok As New Button With {.Name = "cmdOK", .Text = "OK", .Left = 280, .Top = 280, .DialogResult = DialogResult.OK}
                Dim cancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Left = 362, .Top = 280, .DialogResult = DialogResult.Cancel}
                form.Controls.AddRange({fields, tokens, text, ok, cancel})
                form.AcceptButton = ok
                form.CancelButton = cancel
                Return If(form.ShowDialog() = DialogResult.OK, text.Text, "")
            End Using
        End Function
    End Class
End Namespace
