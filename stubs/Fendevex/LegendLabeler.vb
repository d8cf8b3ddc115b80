' Stand-in for the maker's legend labeler (FENDEVEXLegendLabeler, not to be had here): it
' evaluates a label expression over the features the layer's definition query keeps and sets the
' layer's legend label to the distinct results.
Imports System.Collections.Generic
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase

Namespace FENDEVEXLegendLabeler
    Public Class FENDEVEXLegendSymbolLabeler
        Private ReadOnly m_evaluator As New FENDEVEXExpressions.FENDEVEXExpressionEvaluator
        Private m_label As String = ""
        Public Property ShowMessages As Boolean = True
        Public Property ApplyDefinitionQuery As Boolean = True

        ''' <summary>True when the layer is a feature layer whose fields the expression names.</summary>
        Public Function VerifyExpression(ByVal pLayer As ILayer, ByVal sExpression As String, ByRef bFieldsValid As Boolean, ByRef bSyntaxValid As Boolean) As Boolean
            Dim fl = TryCast(pLayer, IFeatureLayer)
            bSyntaxValid = fl IsNot Nothing AndAlso m_evaluator.VerifyExpression(CType(fl.FeatureClass, ITable), sExpression)
            bFieldsValid = bSyntaxValid
            Return bSyntaxValid
        End Function

        Public Function MakeLabels(ByVal pLayer As ILayer, ByVal sExpression As String) As Boolean
            If Not VerifyExpression(pLayer, sExpression, Nothing, Nothing) Then Return False
            Dim fl = CType(pLayer, IFeatureLayer)
            Dim cursor = If(ApplyDefinitionQuery, fl.Search(Nothing, False), fl.FeatureClass.Search(Nothing, False))
            Dim labels As New List(Of String)
            Dim f = cursor.NextFeature()
            Do Until f Is Nothing
                Dim s = m_evaluator.MakeLabel(CType(fl.FeatureClass, ITable), f, sExpression, Nothing)
                If Not labels.Contains(s) Then labels.Add(s)
                f = cursor.NextFeature()
            Loop
            m_label = String.Join(", ", labels)
            Return True
        End Function

        Public Function SetLabels(ByVal pLayer As ILayer) As Boolean
            Dim fl = TryCast(pLayer, FeatureLayer)
            If fl Is Nothing Then Return False
            fl.LegendLabel = m_label
            Return True
        End Function
    End Class
End Namespace
