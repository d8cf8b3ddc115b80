' Finds a legend label expression stored on a feature layer and uses it to relabel that layer's
' legend symbols. UpdateLegendLabels scans the layer's extensions for a property set holding the
' expression. It then runs the labeler's VerifyExpression, MakeLabels and SetLabels on the layer
' in that order. Quoted is a small string helper that wraps text in double quotes.
Option Explicit On

Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Display
Imports stdole
Imports FENDEVEXExceptionHandler.FENDEVEXError
Partial Public Class GarleRenManager

    ''' <summary>
    ''' Returns False when no non-empty expression is found; otherwise returns whatever the
    ''' labeler's SetLabels call reports.
    ''' </summary>
    Private Function UpdateLegendLabels( _
            ByRef pDefinitionQueryLayer As IFeatureLayer) As Boolean

        'Initialize
        Dim i As Object
        Dim j As Object

        Dim pLayerExtensions As ILayerExtensions
        Dim pLayerExtension As IUnknown
        Dim pPropertySet As IPropertySet
        Dim pName As Object
        Dim pValue As Object
        Dim strLabelExpression As String
        Dim Labeled As Boolean
        Dim pFENDEVEXLabeler As FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler
        Dim boolResult As Boolean
        Dim pLayer As ILayer
        Dim pV As Boolean

        UpdateLegendLabels = False
        Labeled = False
        pLayer = CType(pDefinitionQueryLayer, ILayer)

        'Look for the layer's label expression in the layer properties.
        pLayerExtensions = CType(pLayer, ILayerExtensions)

        ' The empty string marks "no expression yet", so the length check below can tell whether
        ' any extension supplied one.
        strLabelExpression = ""
        If Not pLayerExtensions Is Nothing Then
            For i = 0 To pLayerExtensions.ExtensionCount - 1

                pLayerExtension = pLayerExtensions.Extension(CType(i, Integer))

                If TypeOf pLayerExtension Is IPropertySet Then

                    pPropertySet = CType(pLayerExtension, IPropertySet)
                    ' GetAllProperties fills pName and pValue as parallel arrays, so index j pairs
                    ' each property name with its value.
                    Call pPropertySet.GetAllProperties(pName, pValue)

                    For j = 0 To pPropertySet.Count - 1
                        ' If one property set holds the name more than once, the last match wins,
                        ' because the loop keeps going after a hit.
                        If pName(j) = "SelriNexLegendLabelExpression" Then
                            strLabelExpression = CType(pValue(j), String)
                        End If
                    Next

                    ' Stops at the first extension that yields a non-empty expression, so later
                    ' extensions are never read.
                    If Len(strLabelExpression) > 0 Then
                        Labeled = True
                        Exit For
                    End If
                End If
            Next
        End If

        If Labeled Then
            pFENDEVEXLabeler = New FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler
            pFENDEVEXLabeler.ShowMessages = False
            pFENDEVEXLabeler.ApplyDefinitionQuery = True

            With pFENDEVEXLabeler
                ' Both output arguments are written into the same pV variable, and MakeLabels runs
                ' whatever they return.
                .VerifyExpression(pLayer, strLabelExpression, pV, pV)
                .MakeLabels(pLayer, strLabelExpression)
                boolResult = .SetLabels(pLayer)
            End With

            UpdateLegendLabels = boolResult
        End If
    End Function

    ''' <summary>
    ''' For example, abc becomes "abc", with a quote character on each side.
    ''' </summary>
    Private Function Quoted(ByVal InString As String) As String
        'Description
        '   Adds a double quote mark to each end of the input string.
        Quoted = Chr(34) & InString & Chr(34)

    End Function

End Class
