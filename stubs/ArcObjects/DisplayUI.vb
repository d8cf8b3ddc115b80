' Stand-in for the host's symbol selector (ArcObjects DisplayUI library, not to be had here): a
' plain dialog that edits a copy of the symbol (font, size and colour of a text symbol; colour of a
' fill symbol) and tells whether the user confirmed.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Display

Namespace ESRI.ArcGIS.DisplayUI
    Public Interface ISymbolSelector
        Function AddSymbol(ByVal sym As ISymbol) As Boolean
        Function SelectSymbol(ByVal hWnd As Integer) As Boolean
        Function GetSymbolAt(ByVal Index As Integer) As ISymbol
    End Interface

    Public Class SymbolSelector
        Implements ISymbolSelector
        Private ReadOnly m_symbols As New List(Of ISymbol)

        ''' <summary>Takes a copy of the symbol to edit.</summary>
        Public Function AddSymbol(ByVal sym As ISymbol) As Boolean Implements ISymbolSelector.AddSymbol
            If sym Is Nothing Then Return False
            m_symbols.Add(CType(CType(sym, ESRI.ArcGIS.esriSystem.IClone).Clone(), ISymbol))
            Return True
        End Function

        Public Function GetSymbolAt(ByVal Index As Integer) As ISymbol Implements ISymbolSelector.GetSymbolAt
            Return m_symbols(Index)
        End Function

        ''' <summary>Shows the first symbol's properties; OK writes them into the copy.</summary>
        Public Function SelectSymbol(ByVal hWnd As Integer) As Boolean Implements ISymbolSelector.SelectSymbol
            ' The hWnd argument is ignored in this stub, and the dialog opens centred on the
            ' screen with no owner window. The host's symbol selector uses that handle as the
            ' parent of its dialog.
            Dim sym = m_symbols(0)
            Dim text = TryCast(sym, ITextSymbol), fill = TryCast(sym, IFillSymbol)
            Dim colour As IColor = If(text IsNot Nothing, text.Color, If(fill IsNot Nothing, fill.Color, Nothing))
            Using form As New Form With {.Text = "Symbol Selector", .Width = 300, .Height = 200, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
                Dim font As New TextBox With {.Name = "txtFont", .Left = 90, .Top = 10, .Width = 180, .Enabled = text IsNot Nothing}
                Dim size As New NumericUpDown With {.Name = "txtSize", .Left = 90, .Top = 40, .Width = 80, .Maximum = 1000, .DecimalPlaces = 1, .Enabled = text IsNot Nothing}
                Dim swatch As New Button With {.Name = "cmdColor", .Left = 90, .Top = 70, .Width = 80, .Text = "Colour..."}
                If text IsNot Nothing Then
                    font.Text = text.Font.Name
                    size.Value = CDec(text.Size)
                End If
                Dim rgb = If(colour Is Nothing, 0, colour.RGB)
                swatch.BackColor = Drawing.ColorTranslator.FromOle(rgb)
                AddHandler swatch.Click, Sub()
                                             Using dlg As New ColorDialog With {.Color = swatch.BackColor}
                                                 If dlg.ShowDialog() = DialogResult.OK Then swatch.BackColor = dlg.Color
                                             End Using
                                         End Sub
                Dim ok As New Button With {.Name = "cmdOK", .Text = "OK", .Left = 110, .Top = 120, .DialogResult = DialogResult.OK}
                Dim cancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Left = 195, .Top = 120, .DialogResult = DialogResult.Cancel}
                form.Controls.AddRange({New Label With {.Text = "Font", .Left = 10, .Top = 13}, font, New Label With {.Text = "Size", .Left = 10, .Top = 43}, size,
                                        New Label With {.Text = "Colour", .Left = 10, .Top = 73}, swatch, ok, cancel})
                form.AcceptButton = ok
                form.CancelButton = cancel
                If form.ShowDialog() <> DialogResult.OK Then Return False
                If text IsNot Nothing Then
                    text.Font.Name = font.Text
                    text.Size = CDbl(size.Value)
                End If
                Dim chosen As IColor = New RgbColor With {.RGB = Drawing.ColorTranslator.ToOle(swatch.BackColor)}
                If text IsNot Nothing Then text.Color = chosen
                If fill IsNot Nothing Then fill.Color = chosen
                Return True
            End Using
        End Function
    End Class
End Namespace
