' Tests of the definition query editor and its dialog.
Imports System.Windows.Forms
Imports NUnit.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' Each test drives FENDEVEXDefinitionQueryEditor through its modal dialog. TestHost.ClosingDialogs
''' hands every form it shows to the callback, so controls are found by name and set the way a user
''' would set them.
''' </summary>
<TestFixture>
Public Class DefinitionQueryEditorTests
    ''' <summary>
    ''' The True argument makes Find search inside nested containers. Single throws when the name
    ''' matches no control or more than one, so a renamed or duplicated control stops the test at
    ''' once instead of yielding Nothing.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Items returns a combo box's entries as strings in display order, so whole lists can be
    ''' compared, including the leading "&lt;None&gt;" entry.
    ''' </summary>
    Private Shared Function Items(ByVal form As Form, ByVal name As String) As String()
        Return Find(Of ComboBox)(form, name).Items.Cast(Of Object)().Select(Function(i) CStr(i)).ToArray()
    End Function

    ''' <summary>A map with the index layer, a Parcels layer (with a date field), a Roads layer in a
    ''' group, a layer without data, and a second top-level layer named like the index layer.</summary>
    Private Shared Function Host() As TestHost
        ' The index holds one page, named "North" with page number 1. Parcels comes from
        ' DefinitionQueryTests.AddLayer, which gives it ZONE and NUM, and SURVEYED is added here
        ' as a date field so that field lists can be checked for which types they keep.
        Dim h As New TestHost("North", 1)
        Dim parcels = DefinitionQueryTests.AddLayer(h, "Parcels")
        CType(parcels.FeatureClass, FeatureClass).AddField("SURVEYED", esriFieldType.esriFieldTypeDate)
        Dim roads As New FeatureClass("Roads", esriGeometryType.esriGeometryPolyline)
        roads.AddField("CLASS", esriFieldType.esriFieldTypeSmallInteger)
        Dim group As New GroupLayer With {.Name = "Transport"}
        group.Add(New FeatureLayer With {.Name = "Roads", .FeatureClass = roads})
        ' "Broken" has no feature class, and the layer list in ListsHoldUsableLayersAndFields is
        ' expected to leave it out.
        group.Add(New FeatureLayer With {.Name = "Broken"})
        h.Map.AddLayer(group)
        ' This second top-level layer named "Index" shares the index feature class, and the
        ' expected layer list leaves it out as well. Layers added later sit above earlier ones, so
        ' Roads is listed before Parcels.
        h.Map.AddLayer(New FeatureLayer With {.Name = "Index", .FeatureClass = h.Index})
        Return h
    End Function

    ''' <summary>Opens the editor on the properties and runs onDialog on its dialog.</summary>
    Private Shared Function Edit(ByVal h As TestHost, ByVal editor As FENDEVEXDefinitionQueryEditor, ByVal props As IPropertySet, ByVal layerName As String, ByVal onDialog As Action(Of Form), Optional ByRef shown As List(Of String) = Nothing) As Boolean
        ' The editor's Boolean is captured inside the lambda because ClosingDialogs is the one
        ' that makes the call. The list that ClosingDialogs returns is handed back through shown,
        ' so tests can look at the message texts that appeared.
        Dim result As Boolean
        Dim indexLayer As IFeatureLayer = h.IndexLayer, frame As IMapFrame = h.Frame
        shown = TestHost.ClosingDialogs(Sub() result = editor.EditDefinitionQuery(frame, indexLayer, props, layerName), onDialog)
        Return result
    End Function

    <Test>
    Public Sub EditDefinitionQueryReturnsWhatTheDialogSet()
        Dim h = Host()
        Dim editor As New FENDEVEXDefinitionQueryEditor
        Dim dialog As Form = Nothing
        Dim ok = Edit(h, editor, TestHost.QueryProperties("<None>"), "<None>",
                      Sub(f)
                          dialog = f
                          Find(Of ComboBox)(f, "cmbDefinitionQueryLayer").SelectedItem = "Parcels"
                          Find(Of ComboBox)(f, "cmbField1").SelectedItem = "ZONE"
                          Find(Of ComboBox)(f, "cmbIndexField1").SelectedItem = "NAME"
                          Find(Of ComboBox)(f, "cmbOperator1").SelectedItem = "<>"
                          Find(Of ComboBox)(f, "cmbAndOr").SelectedItem = "OR"
                          Find(Of TextBox)(f, "txtAdditionalQuery").Text = "NUM > 2"
                          Find(Of CheckBox)(f, "chkApplyToAllLayersWithSameName").CheckState = CheckState.Checked
                          Find(Of CheckBox)(f, "chkRefreshAdvancedLegendLabel").CheckState = CheckState.Checked
                          Find(Of Button)(f, "cmdOK").PerformClick()
                      End Sub)
        Assert.That(ok, [Is].True)
        ' OK both closes and disposes the dialog, so nothing from it outlives EditDefinitionQuery.
        Assert.That(dialog.IsDisposed, [Is].True)
        Assert.That(editor.LayerName, [Is].EqualTo("Parcels"))
        Dim p = editor.DefinitionQueryProperties
        Assert.That({p.GetProperty("LayerName"), p.GetProperty("FirstQueryLayerExpression"), p.GetProperty("FirstQueryIndexLayerExpression"), p.GetProperty("FirstQueryExpressionOperator"),
                     p.GetProperty("SecondQueryLayerExpression"), p.GetProperty("TwoQueryAndOr"), p.GetProperty("AdditionalExpression"),
                     p.GetProperty("ApplyToAllLayersWithSameName"), p.GetProperty("RefreshAdvancedLegendLabel")},
                    [Is].EqualTo({"Parcels", "ZONE", "NAME", "<>", "<None>", "OR", "NUM > 2", True, True}))
    End Sub

    <Test>
    Public Sub ListsHoldUsableLayersAndFields()
        Dim h = Host()
        Dim layers As String() = Nothing, fields As String() = Nothing, indexFields As String() = Nothing
        ' Cancel is pressed after the lists are read, so this test checks only what the dialog
        ' offers, not what it stores.
        Edit(h, New FENDEVEXDefinitionQueryEditor, TestHost.QueryProperties("Parcels"), "Parcels",
             Sub(f)
                 layers = Items(f, "cmbDefinitionQueryLayer")
                 fields = Items(f, "cmbField1")
                 indexFields = Items(f, "cmbIndexField2")
                 Find(Of Button)(f, "cmdCancel").PerformClick()
             End Sub)
        Assert.That(layers, [Is].EqualTo({"<None>", "Roads", "Parcels"}))
        ' The layer field list for Parcels leaves out SURVEYED, the date field. The Query Builder
        ' list in QueryBuilderNeedsALayerAndFillsTheExpression does include it.
        Assert.That(fields, [Is].EqualTo({"<None>", "FID", "ZONE", "NUM"}))
        ' The index field lists come from the index feature class, which has NAME and PAGENUM, not
        ' from the chosen layer.
        Assert.That(indexFields, [Is].EqualTo({"<None>", "FID", "NAME", "PAGENUM"}))
    End Sub

    <Test>
    Public Sub MissingLayerAndFieldsAreReportedAndReset()
        Dim h = Host()
        Dim field1 As String = Nothing, indexField As String = Nothing, shown As List(Of String) = Nothing
        Dim editor As New FENDEVEXDefinitionQueryEditor
        ' The stored layer "Gone" is not in the map, and OLDNAME is not an index field. Three "no
        ' longer exists" messages are expected, and the first one names the layer.
        Dim given = TestHost.QueryProperties("Gone", "FirstQueryLayerExpression", "ZONE", "SecondQueryIndexLayerExpression", "OLDNAME")
        Edit(h, editor, given, "Gone",
             Sub(f)
                 field1 = Find(Of ComboBox)(f, "cmbField1").Text
                 indexField = Find(Of ComboBox)(f, "cmbIndexField2").Text
                 Find(Of Button)(f, "cmdOK").PerformClick()
             End Sub, shown)
        Assert.That(shown.Where(Function(s) s.Contains("no longer exists")).Count(), [Is].EqualTo(3))
        Assert.That(shown.First(), Does.Contain("'Gone' no longer exists"))
        ' Fields that can't be found are shown as "<None>" rather than kept as text the user can't
        ' see listed.
        Assert.That({field1, indexField}, [Is].EqualTo({"<None>", "<None>"}))
        Dim p = editor.DefinitionQueryProperties
        Assert.That({p.GetProperty("FirstQueryLayerExpression"), p.GetProperty("SecondQueryIndexLayerExpression")}, [Is].EqualTo({"<None>", "<None>"}), "OK without an edit returns the reset")
        ' Pressing OK without any edit still stores the reset values, while the caller's set keeps
        ' "ZONE". The editor therefore works on its own set, not on the one passed in.
        Assert.That(given.GetProperty("FirstQueryLayerExpression"), [Is].EqualTo("ZONE"), "the caller's own set is left as given")
    End Sub

    <Test>
    Public Sub ChoosingAnotherLayerResetsItsFields()
        Dim h = Host()
        Dim editor As New FENDEVEXDefinitionQueryEditor
        Dim fields As String() = Nothing
        Edit(h, editor, TestHost.QueryProperties("Parcels", "FirstQueryLayerExpression", "ZONE", "SecondQueryLayerExpression", "NUM", "FirstQueryIndexLayerExpression", "NAME"), "Parcels",
             Sub(f)
                 ' Picking another layer clears both layer-field choices, because they belonged to
                 ' Parcels. The index field choice NAME survives because the index layer is
                 ' unchanged.
                 Find(Of ComboBox)(f, "cmbDefinitionQueryLayer").SelectedItem = "Roads"
                 fields = Items(f, "cmbField2")
                 Find(Of Button)(f, "cmdOK").PerformClick()
             End Sub)
        ' cmbField2 is refilled from Roads, whose only fields are FID and CLASS.
        Assert.That(fields, [Is].EqualTo({"<None>", "FID", "CLASS"}))
        Dim p = editor.DefinitionQueryProperties
        Assert.That({p.GetProperty("LayerName"), p.GetProperty("FirstQueryLayerExpression"), p.GetProperty("SecondQueryLayerExpression"), p.GetProperty("FirstQueryIndexLayerExpression")},
                    [Is].EqualTo({"Roads", "<None>", "<None>", "NAME"}))
    End Sub

    <Test>
    Public Sub QueryBuilderNeedsALayerAndFillsTheExpression()
        Dim h = Host()
        Dim editor As New FENDEVEXDefinitionQueryEditor
        Dim builderFields As String() = Nothing
        Dim shown As List(Of String) = Nothing
        Edit(h, editor, TestHost.QueryProperties("<None>", "AdditionalExpression", "NUM > 1"), "<None>",
             Sub(f)
                 ' The same callback receives both the editor dialog and the Query Builder, so the
                 ' window caption decides which branch runs. The Return keeps the editor steps
                 ' from running against the builder.
                 If f.Text = "Query Builder" Then
                     builderFields = Find(Of ListBox)(f, "lstFields").Items.Cast(Of Object)().Select(Function(i) CStr(i)).ToArray()
                     ' The builder starts from the stored AdditionalExpression "NUM > 1", so
                     ' appending here yields "NUM > 1 AND ZONE = 'A'" once both dialogs are
                     ' confirmed.
                     Find(Of TextBox)(f, "txtExpression").Text &= " AND ZONE = 'A'"
                     Find(Of Button)(f, "cmdOK").PerformClick()
                     Return
                 End If
                 ' The first press happens while the layer is still "<None>", which should only
                 ' show the "You must first select a layer!" message. The second press, after
                 ' Parcels is chosen, opens the builder.
                 Find(Of Button)(f, "cmdDefinitionQuery").PerformClick()
                 Find(Of ComboBox)(f, "cmbDefinitionQueryLayer").SelectedItem = "Parcels"
                 Find(Of Button)(f, "cmdDefinitionQuery").PerformClick()
                 Find(Of Button)(f, "cmdOK").PerformClick()
             End Sub, shown)
        Assert.That(shown, Has.Some.Contains("You must first select a layer!"))
        ' The builder lists every field of Parcels, including the date field, and has no "<None>"
        ' entry.
        Assert.That(builderFields, [Is].EqualTo({"FID", "ZONE", "NUM", "SURVEYED"}))
        Assert.That(editor.DefinitionQueryProperties.GetProperty("AdditionalExpression"), [Is].EqualTo("NUM > 1 AND ZONE = 'A'"))
    End Sub

    <Test>
    Public Sub CancelLeavesWhatWasGiven()
        Dim h = Host()
        Dim editor As New FENDEVEXDefinitionQueryEditor
        Dim given = TestHost.QueryProperties("Parcels", "FirstQueryLayerExpression", "ZONE")
        Dim dialog As Form = Nothing
        Dim ok = Edit(h, editor, given, "Parcels",
                      Sub(f)
                          dialog = f
                          Find(Of ComboBox)(f, "cmbDefinitionQueryLayer").SelectedItem = "Roads"
                          Find(Of Button)(f, "cmdCancel").PerformClick()
                      End Sub)
        Assert.That(ok, [Is].False)
        Assert.That(dialog.IsDisposed, [Is].True)
        Assert.That(editor.LayerName, [Is].EqualTo("Parcels"))
        Assert.That(editor.DefinitionQueryProperties, [Is].SameAs(given))
        Assert.That(given.GetProperty("FirstQueryLayerExpression"), [Is].EqualTo("ZONE"))
    End Sub
End Class
