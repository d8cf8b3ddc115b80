' Edits the definition-query settings for one map layer against the fields of a map series index
' layer; the settings are held as named values in an IPropertySet. The caller fills the public
' fields before showing the form. On load the form copies the set and fills the layer list from
' the map frame. PopulateCombos then fills the field, operator and AND/OR lists and selects the
' stored values. While m_bInitializing is True every change handler returns early; after that,
' each edit calls UpdateProperties, which rebuilds the whole set from the controls. The closing
' buttons only record m_bOKClicked, so the caller decides from it whether to keep
' m_pDefinitionQueryProperties.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Framework
Friend Class DefinitionQueryProperties
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The caller sets this before showing the form and reads it afterwards. After loading it is
    ''' replaced by a fresh set on every edit, so after Cancel it can still hold the edits made
    ''' before cancelling.
    ''' </summary>
    Public m_pDefinitionQueryProperties As IPropertySet
    ''' <summary>
    ''' Load and PopulateCombos dereference this, so it must be set before the form loads. Its map
    ''' supplies the selectable layers and is searched by name for the chosen layer.
    ''' </summary>
    Public m_pMapFrame As IMapFrame
    ''' <summary>
    ''' Must be set before loading. Its fields fill both index-field lists, and a top-level map
    ''' layer with the same name is left out of the layer list.
    ''' </summary>
    Public m_pIndexLayer As IFeatureLayer
    ''' <summary>
    ''' True only when the form was closed through OK; Load resets it to False.
    ''' </summary>
    Public m_bOKClicked As Boolean
    Public m_sLayerName As String
    ''' <summary>
    ''' Working copies of each stored setting. PopulateCombos clears the lists and then reselects
    ''' values from these fields, so they must always hold the latest choices.
    ''' </summary>
    Dim m_sFirstQueryLayerExpression As String
    Dim m_sFirstQueryIndexLayerExpression As String
    Dim m_sFirstQueryExpressionOperator As String
    Dim m_sSecondQueryLayerExpression As String
    Dim m_sSecondQueryIndexLayerExpression As String
    Dim m_sSecondQueryExpressionOperator As String
    Dim m_sTwoQueryAndOr As String
    Dim m_sAdditionalExpression As String
    Dim m_bRefreshAdvancedLegendLabel As Boolean
    Dim m_bApplyToAllLayersWithSameName As Boolean
    ''' <summary>
    ''' Starts True so that events raised while the controls are built do not reach UpdateProperties
    ''' before Load finishes.
    ''' </summary>
    Dim m_bInitializing As Boolean = True

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Cancel does not restore the set. Edits already applied by UpdateProperties stay in
        ' m_pDefinitionQueryProperties, so this flag is what marks them as rejected.
        m_bOKClicked = False
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' OK changes nothing but the result flag, because the property set already holds every
        ' edit.
        m_bOKClicked = True
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub frmDefinitionQueryProperties_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' set for initializing
        m_bInitializing = True
        ' The dialog works on its own copy, so the resets in PopulateCombos never reach the
        ' caller's set when the dialog is cancelled.
        m_pDefinitionQueryProperties = CType(New ObjectCopy, IObjectCopy).Copy(m_pDefinitionQueryProperties)

        ' These fields seed the controls, and UpdateProperties writes every key read here back
        ' out. The two flags take the stored values through implicit conversion to Boolean.
        m_sLayerName = m_pDefinitionQueryProperties.GetProperty("LayerName")
        m_sFirstQueryLayerExpression = m_pDefinitionQueryProperties.GetProperty("FirstQueryLayerExpression")
        m_sFirstQueryIndexLayerExpression = m_pDefinitionQueryProperties.GetProperty("FirstQueryIndexLayerExpression")
        m_sFirstQueryExpressionOperator = m_pDefinitionQueryProperties.GetProperty("FirstQueryExpressionOperator")
        m_sSecondQueryLayerExpression = m_pDefinitionQueryProperties.GetProperty("SecondQueryLayerExpression")
        m_sSecondQueryIndexLayerExpression = m_pDefinitionQueryProperties.GetProperty("SecondQueryIndexLayerExpression")
        m_sSecondQueryExpressionOperator = m_pDefinitionQueryProperties.GetProperty("SecondQueryExpressionOperator")
        m_sTwoQueryAndOr = m_pDefinitionQueryProperties.GetProperty("TwoQueryAndOr")
        m_sAdditionalExpression = m_pDefinitionQueryProperties.GetProperty("AdditionalExpression")
        m_bRefreshAdvancedLegendLabel = m_pDefinitionQueryProperties.GetProperty("RefreshAdvancedLegendLabel")
        m_bApplyToAllLayersWithSameName = m_pDefinitionQueryProperties.GetProperty("ApplyToAllLayersWithSameName")

        ' Version is read, but no branch acts on it, so every stored version loads the same way.
        Select Case CInt(m_pDefinitionQueryProperties.GetProperty("Version"))
            Case 1
            Case Is >= 2
                'these are new
        End Select

        ' The list starts with <None> so that no layer need be chosen; PopulateCombos and
        ' cmdDefinitionQuery_Click both test for that literal.
        cmbDefinitionQueryLayer.Items.Clear()
        cmbDefinitionQueryLayer.Items.Add("<None>")
        Dim l As Integer
        ' Only top-level layers are compared with the index layer's name, and sublayers reached
        ' through groups are added without that test. For a map holding Index, Roads and a group
        ' containing Pipes, the list becomes <None>, Roads, Pipes.
        For l = 0 To m_pMapFrame.Map.LayerCount - 1
            If m_pMapFrame.Map.Layer(l).Name <> m_pIndexLayer.Name Then
                AddLayerToLists(m_pMapFrame.Map.Layer(l))
            End If
        Next l

        ' This must run after the layer list is filled and the fields are read, because it selects
        ' the stored layer name and reselects every stored value.
        PopulateCombos()

        txtAdditionalQuery.Text = m_sAdditionalExpression
        If m_bApplyToAllLayersWithSameName Then
            chkApplyToAllLayersWithSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkApplyToAllLayersWithSameName.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If m_bRefreshAdvancedLegendLabel Then
            chkRefreshAdvancedLegendLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkRefreshAdvancedLegendLabel.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The flag is cleared last, so the text and checkbox assignments above do not trigger
        ' UpdateProperties. An untouched dialog therefore returns the copied set, changed only by
        ' any resets PopulateCombos made.
        m_bOKClicked = False
        m_bInitializing = False
    End Sub

    ''' <summary>
    ''' Rebuilds every list from scratch, so it can run again after the layer changes. It ends by
    ''' selecting the values held in the m_s fields, which makes it depend on those fields being
    ''' current.
    ''' </summary>
    Private Sub PopulateCombos()
        Dim i As Integer
        cmbField1.Items.Clear()
        cmbField2.Items.Clear()
        cmbIndexField1.Items.Clear()
        cmbIndexField2.Items.Clear()
        cmbOperator1.Items.Clear()
        cmbOperator2.Items.Clear()
        cmbAndOr.Items.Clear()

        cmbField1.Items.Add("<None>")
        cmbField2.Items.Add("<None>")
        cmbIndexField1.Items.Add("<None>")
        cmbIndexField2.Items.Add("<None>")
        cmbOperator1.Items.Add("=")
        cmbOperator1.Items.Add("<>")
        cmbOperator1.Items.Add(">")
        cmbOperator1.Items.Add(">=")
        cmbOperator1.Items.Add("<")
        cmbOperator1.Items.Add("<=")
        cmbOperator2.Items.Add("=")
        cmbOperator2.Items.Add("<>")
        cmbOperator2.Items.Add(">")
        cmbOperator2.Items.Add(">=")
        cmbOperator2.Items.Add("<")
        cmbOperator2.Items.Add("<=")
        cmbAndOr.Items.Add("AND")
        cmbAndOr.Items.Add("OR")

        Dim pFields As IFields

        ' When the index layer has a join, its display table is a relationship query table whose
        ' fields include the joined ones; otherwise only the feature class fields are offered.
        Dim pDT As IDisplayTable
        pDT = m_pIndexLayer
        If TypeOf pDT.DisplayTable Is IRelQueryTable Then
            pFields = pDT.DisplayTable.Fields
        Else
            pFields = m_pIndexLayer.FeatureClass.Fields
        End If
        ' Only string, integer, floating-point and ObjectID fields are listed; date, geometry and
        ' other field types are skipped.
        For i = 0 To pFields.FieldCount - 1
            Select Case pFields.Field(i).Type
                Case esriFieldType.esriFieldTypeString
                    cmbIndexField1.Items.Add(pFields.Field(i).Name)
                    cmbIndexField2.Items.Add(pFields.Field(i).Name)
                Case esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeDouble, esriFieldType.esriFieldTypeOID
                    cmbIndexField1.Items.Add(pFields.Field(i).Name)
                    cmbIndexField2.Items.Add(pFields.Field(i).Name)
            End Select
        Next
        pFields = Nothing

        Dim pFLayer As IFeatureLayer
        ' If no layer is chosen, or the named layer cannot be found, both layer-field lists hold
        ' only <None> and are disabled.
        If m_sLayerName <> "<None>" Then
            pFLayer = General_Functions.FindFeatureLayer(m_sLayerName, m_pMapFrame.Map)
            If pFLayer Is Nothing Then
                MsgBox("Definition query layer '" & m_sLayerName & "' no longer exists in Data Frame!", MsgBoxStyle.Critical, "Layer Not Found!")
            Else
                pDT = pFLayer
                If TypeOf pDT.DisplayTable Is IRelQueryTable Then
                    pFields = pDT.DisplayTable.Fields
                Else
                    pFields = pFLayer.FeatureClass.Fields
                End If
                For i = 0 To pFields.FieldCount - 1
                    Select Case pFields.Field(i).Type
                        Case esriFieldType.esriFieldTypeString
                            cmbField1.Items.Add(pFields.Field(i).Name)
                            cmbField2.Items.Add(pFields.Field(i).Name)
                        Case esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeDouble, esriFieldType.esriFieldTypeOID
                            cmbField1.Items.Add(pFields.Field(i).Name)
                            cmbField2.Items.Add(pFields.Field(i).Name)
                    End Select
                Next
            End If
            pFields = Nothing

            ' A count of 1 means only <None> is present, so the layer offered no usable field.
            If cmbField1.Items.Count <= 1 Then
                cmbField1.Enabled = False
            Else
                cmbField1.Enabled = True
            End If
            If cmbField2.Items.Count <= 1 Then
                cmbField2.Enabled = False
            Else
                cmbField2.Enabled = True
            End If
        Else
            cmbField1.Enabled = False
            cmbField2.Enabled = False
        End If

        ' Item 0 is always <None>, so a stored <None> always passes. A stored name that is no
        ' longer present is reset to <None>, in the property set too, so the Text assignments
        ' below select a real item and OK without an edit returns the reset.
        If Not (ExistsInComboBoxList(cmbField1, m_sFirstQueryLayerExpression)) Then
            MsgBox("Field '" & m_sFirstQueryLayerExpression & "' no longer exists in Layer '" & m_sLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sFirstQueryLayerExpression = "<None>"
            m_pDefinitionQueryProperties.SetProperty("FirstQueryLayerExpression", m_sFirstQueryLayerExpression)
        End If
        If Not (ExistsInComboBoxList(cmbField2, m_sSecondQueryLayerExpression)) Then
            MsgBox("Field '" & m_sSecondQueryLayerExpression & "' no longer exists in Layer '" & m_sLayerName & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sSecondQueryLayerExpression = "<None>"
            m_pDefinitionQueryProperties.SetProperty("SecondQueryLayerExpression", m_sSecondQueryLayerExpression)
        End If
        If Not (ExistsInComboBoxList(cmbIndexField1, m_sFirstQueryIndexLayerExpression)) Then
            MsgBox("Field '" & m_sFirstQueryIndexLayerExpression & "' no longer exists in Map Series Index Layer '" & m_pIndexLayer.Name & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sFirstQueryIndexLayerExpression = "<None>"
            m_pDefinitionQueryProperties.SetProperty("FirstQueryIndexLayerExpression", m_sFirstQueryIndexLayerExpression)
        End If
        If Not (ExistsInComboBoxList(cmbIndexField2, m_sSecondQueryIndexLayerExpression)) Then
            MsgBox("Field '" & m_sSecondQueryIndexLayerExpression & "' no longer exists in Map Series Index Layer '" & m_pIndexLayer.Name & "'!", MsgBoxStyle.Critical, "Field Not Found!")
            m_sSecondQueryIndexLayerExpression = "<None>"
            m_pDefinitionQueryProperties.SetProperty("SecondQueryIndexLayerExpression", m_sSecondQueryIndexLayerExpression)
        End If

        ' Assigning Text here does not reach UpdateProperties, because both callers keep
        ' m_bInitializing True while this runs.
        cmbDefinitionQueryLayer.Text = m_sLayerName
        cmbField1.Text = m_sFirstQueryLayerExpression
        cmbField2.Text = m_sSecondQueryLayerExpression
        cmbIndexField1.Text = m_sFirstQueryIndexLayerExpression
        cmbIndexField2.Text = m_sSecondQueryIndexLayerExpression
        cmbOperator1.Text = m_sFirstQueryExpressionOperator
        cmbOperator2.Text = m_sSecondQueryExpressionOperator
        cmbAndOr.Text = m_sTwoQueryAndOr
    End Sub

    ''' <summary>
    ''' Case-insensitive linear search of the list items. With items &lt;None&gt;, OBJECTID and Name
    ''' and sString "name", StrComp in text mode returns 0 at index 2 and the result is True. An
    ''' empty list returns False.
    ''' </summary>
    Private Function ExistsInComboBoxList(ByVal pComboBox As ComboBox, ByVal sString As String) As Boolean

        ExistsInComboBoxList = False
        Dim pItem As Object
        Dim Index As Object
        For Index = 0 To pComboBox.Items.Count - 1
            pItem = pComboBox.Items.Item(Index)
            If StrComp(pItem, sString, CompareMethod.Text) = 0 Then
                ExistsInComboBoxList = True
                Exit For
            End If
        Next Index
    End Function

    ''' <summary>
    ''' Does nothing during initialization. Otherwise it reads every control into the m_s and m_b
    ''' fields and builds a new set from them instead of editing the old one. Only these twelve keys
    ''' survive, and Version is written as 1 whatever was loaded.
    ''' </summary>
    Private Sub UpdateProperties()

        If m_bInitializing Then Exit Sub

        Dim pProp As IPropertySet
        pProp = New PropertySet

        m_sLayerName = cmbDefinitionQueryLayer.Text
        m_sFirstQueryLayerExpression = cmbField1.Text
        m_sFirstQueryIndexLayerExpression = cmbIndexField1.Text
        m_sFirstQueryExpressionOperator = cmbOperator1.Text
        m_sSecondQueryLayerExpression = cmbField2.Text
        m_sSecondQueryIndexLayerExpression = cmbIndexField2.Text
        m_sSecondQueryExpressionOperator = cmbOperator2.Text
        m_sTwoQueryAndOr = cmbAndOr.Text
        m_sAdditionalExpression = txtAdditionalQuery.Text
        m_bApplyToAllLayersWithSameName = (chkApplyToAllLayersWithSameName.CheckState = System.Windows.Forms.CheckState.Checked)
        m_bRefreshAdvancedLegendLabel = (chkRefreshAdvancedLegendLabel.CheckState = System.Windows.Forms.CheckState.Checked)

        pProp.SetProperty("LayerName", m_sLayerName)
        pProp.SetProperty("FirstQueryLayerExpression", m_sFirstQueryLayerExpression)
        pProp.SetProperty("FirstQueryIndexLayerExpression", m_sFirstQueryIndexLayerExpression)
        pProp.SetProperty("FirstQueryExpressionOperator", m_sFirstQueryExpressionOperator)
        pProp.SetProperty("SecondQueryLayerExpression", m_sSecondQueryLayerExpression)
        pProp.SetProperty("SecondQueryIndexLayerExpression", m_sSecondQueryIndexLayerExpression)
        pProp.SetProperty("SecondQueryExpressionOperator", m_sSecondQueryExpressionOperator)
        pProp.SetProperty("TwoQueryAndOr", m_sTwoQueryAndOr)
        pProp.SetProperty("AdditionalExpression", m_sAdditionalExpression)
        pProp.SetProperty("RefreshAdvancedLegendLabel", m_bRefreshAdvancedLegendLabel)
        pProp.SetProperty("ApplyToAllLayersWithSameName", m_bApplyToAllLayersWithSameName)
        pProp.SetProperty("Version", 1)
        m_pDefinitionQueryProperties = pProp
    End Sub

    ''' <summary>
    ''' Opens the ArcGIS query builder on the chosen layer's feature class, seeded with the current
    ''' additional query text.
    ''' </summary>
    Private Sub cmdDefinitionQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefinitionQuery.Click
        ' show the query builder
        If cmbDefinitionQueryLayer.Text = "<None>" Then
            MsgBox("You must first select a layer!", MsgBoxStyle.Critical, "No Layer Selected!")
            Exit Sub
        End If

        Dim pOrigLayer As IFeatureLayer
        pOrigLayer = General_Functions.FindFeatureLayer(cmbDefinitionQueryLayer.Text, m_pMapFrame.Map)
        If pOrigLayer Is Nothing Then
            MsgBox("Definition query layer '" & m_sLayerName & "' no longer exists in Data Frame!", MsgBoxStyle.Critical, "Layer Not Found!")
            Exit Sub
        End If

        Dim pApplication As IApplication
        ' AppRef returns the running application, whose window handle becomes the parent of the
        ' modal builder.
        pApplication = CreateObject("esriFramework.AppRef")

        Dim pOC As IObjectCopy
        pOC = New ObjectCopy
        Dim pFLayer As IFeatureLayer
        ' The builder works on a copy of the layer rather than on the layer in the map.
        pFLayer = pOC.Copy(pOrigLayer)

        Dim pSQLQueryDialog As ISQLQueryDialog
        pSQLQueryDialog = New SQLQueryDialogClass
        Dim pFeatureClass As IFeatureClass
        pFeatureClass = pFLayer.FeatureClass
        pSQLQueryDialog.DoModal(txtAdditionalQuery.Text, pFeatureClass, pApplication.hWnd)
        ' Writing the result back raises TextChanged, which stores it through UpdateProperties.
        txtAdditionalQuery.Text = pSQLQueryDialog.SQLQuery
        pSQLQueryDialog = Nothing
        pFLayer = Nothing

    End Sub

    ''' <summary>
    ''' Adds the valid direct children of a group layer. AddLayerToLists recurses into nested
    ''' groups, so groups at any depth are covered.
    ''' </summary>
    Private Sub GetCompositeLayerLayers(ByRef pCompLayer As ICompositeLayer)
        ' add all the layers in the grouped layer to the list
        Dim i As Integer
        For i = 0 To pCompLayer.Count - 1
            If pCompLayer.Layer(i).Valid Then
                AddLayerToLists(pCompLayer.Layer(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A feature layer adds its name, and a composite layer then has its children walked. Names are
    ''' added as they are, so two layers sharing a name appear twice in the list.
    ''' </summary>
    Private Sub AddLayerToLists(ByRef pLayer As ILayer)
        If Not pLayer.Valid Then Exit Sub
        If TypeOf pLayer Is IFeatureLayer Then
            Dim pFLayer As IFeatureLayer
            pFLayer = pLayer
            cmbDefinitionQueryLayer.Items.Add(pFLayer.Name)
        End If
        If TypeOf pLayer Is ICompositeLayer Then
            GetCompositeLayerLayers(pLayer)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Field names belong to the old layer, so both layer-field selections go back to &lt;None&gt;.
    ''' The index-field, operator and AND/OR choices are kept, because PopulateCombos reselects them
    ''' from the fields.
    ''' </summary>
    Private Sub cmbDefinitionQueryLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDefinitionQueryLayer.SelectedIndexChanged

        If m_bInitializing Then Exit Sub

        m_sLayerName = cmbDefinitionQueryLayer.Text
        m_sFirstQueryLayerExpression = "<None>"
        m_sSecondQueryLayerExpression = "<None>"

        ' The flag stops the Text assignments inside PopulateCombos from each calling
        ' UpdateProperties; the single call afterwards records the new state.
        m_bInitializing = True
        PopulateCombos()
        m_bInitializing = False

        UpdateProperties()

    End Sub

    ''' <summary>
    ''' This handler and the ones below push the full control state into a new property set after
    ''' any edit made once loading is over.
    ''' </summary>
    Private Sub cmbField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbField1.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub cmbOperator1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOperator1.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub cmbIndexField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIndexField1.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub cmbAndOr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAndOr.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub cmbField2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbField2.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub cmbOperator2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOperator2.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub cmbIndexField2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIndexField2.SelectedIndexChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Fires on every keystroke, so the property set is rebuilt each time.
    ''' </summary>
    Private Sub txtAdditionalQuery_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdditionalQuery.TextChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    Private Sub chkApplyToAllLayersWithSameName_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkApplyToAllLayersWithSameName.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub

    ''' <summary>
    ''' Also fires when Load sets the checkbox, which the initializing flag filters out.
    ''' </summary>
    Private Sub chkRefreshAdvancedLegendLabel_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRefreshAdvancedLegendLabel.CheckStateChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()

    End Sub
End Class
