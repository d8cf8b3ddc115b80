' Stand-in for the host's SQL query builder (ArcObjects CartoUI library, not to be had here): a
' plain dialog that shows the expression it is given and the feature class's fields, and returns
' the text the user confirms, or the given text when cancelled.
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.CartoUI
    Public Interface ISQLQueryDialog
        Function DoModal(ByVal expression As String, ByVal table As Object, ByVal hWnd As Integer) As Boolean
        ReadOnly Property SQLQuery As String
    End Interface

    Public Class SQLQueryDialog
        Implements ISQLQueryDialog
        Private m_query As String = ""

        Public ReadOnly Property SQLQuery As String Implements ISQLQueryDialog.SQLQuery
            Get
                Return m_query
            End Get
        End Property

        ''' <summary>Shows the dialog; a double-clicked field is inserted at the caret.</summary>
        Public Function DoModal(ByVal expression As String, ByVal table As Object, ByVal hWnd As Integer) As Boolean Implements ISQLQueryDialog.DoModal
            m_query = expression
            Using form As New Form With {.Text = "Query Builder", .Width = 420, .Height = 320, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
                Dim fields As New ListBox With {.Name = "lstFields", .Left = 8, .Top = 8, .Width = 390, .Height = 130}
                Dim fc = TryCast(table, IFeatureClass)
                If fc IsNot Nothing Then
                    For i = 0 To fc.Fields.FieldCount - 1
                        If fc.Fields.Field(i).Type <> esriFieldType.esriFieldTypeGeometry Then fields.Items.Add(fc.Fields.Field(i).Name)
                    Next
                End If
                Dim text As New TextBox With {.Name = "txtExpression", .Left = 8, .Top = 146, .Width = 390, .Height = 80, .Multiline = True, .Text = expression}
                AddHandler fields.DoubleClick, Sub() If fields.SelectedItem IsNot Nothing Then text.SelectedText = CStr(fields.SelectedItem)
                Dim ok As New Button With {.Name = "cmdOK", .Text = "OK", .Left = 240, .Top = 240, .DialogResult = DialogResult.OK}
                Dim cancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Left = 322, .Top = 240, .DialogResult = DialogResult.Cancel}
                form.Controls.AddRange({fields, text, ok, cancel})
                form.AcceptButton = ok
                form.CancelButton = cancel
                If form.ShowDialog() <> DialogResult.OK Then Return False
                m_query = text.Text
                Return True
            End Using
        End Function
    End Class

    Public Class SQLQueryDialogClass
        Inherits SQLQueryDialog
    End Class
End Namespace
