' Tests of the Map Series property page in the host's property sheet. The licence stand-in keeps
' the tabs disabled, so the tests set the controls from code, as a caller behind it would.
Imports System.Windows.Forms
Imports NUnit.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework

''' <summary>
''' Drives the Map Series property page through the calls a property sheet makes, then sets
''' controls, clicks buttons and applies. The tests check what lands in the frame's stored series
''' settings and, after the series is loaded and a page turned, what lands on the map. Each test
''' builds its own TestHost from name/page-number pairs and attaches settings before Open, because
''' Activate is where the page reads them into its controls. Dialogs from activation, Apply or
''' clicks are closed by TestHost.ClosingDialogs, and their texts are compared. Dialogs that need
''' input are filled by an onOpen callback and accepted.
''' </summary>
<TestFixture>
Public Class PropertyPageTests
    ''' <summary>
    ''' Site given to the most recently opened page; its ChangeCount shows whether the page told the
    ''' sheet about a change. Each Open replaces it, so after a second Open it no longer reflects
    ''' the first page.
    ''' </summary>
    Private m_site As ComPropertyPageSite

    ''' <summary>The page as the property sheet opens it for the host's frame; the message boxes
    ''' shown while it activates are closed and returned in shown.</summary>
    Private Function Open(ByVal host As TestHost, Optional ByRef shown As List(Of String) = Nothing) As MapSeriesPropertyPage
        Dim page As New MapSeriesPropertyPage
        Dim objects As ISet = New ESRI.ArcGIS.esriSystem.Set
        objects.Add(host.Frame)
        ' The order follows the sheet: Applies on a set holding only the frame, then SetObjects,
        ' then the site, then Activate.
        Assert.That(page.Applies(objects), [Is].True)
        page.SetObjects(objects)
        m_site = New ComPropertyPageSite
        page.PageSite = m_site
        ' Activate may raise message boxes, such as for a stored field the index lacks, so it runs
        ' under ClosingDialogs; otherwise a modal box would block the test thread. Their texts
        ' come back through shown.
        shown = TestHost.ClosingDialogs(Sub() page.Activate())
        Return page
    End Function

    Private Shared Function Find(Of T As Control)(ByVal page As Control, ByVal name As String) As T
        ' The search descends into nested containers, and Single throws if the name is absent or
        ' appears twice, so a renamed or duplicated control fails the test rather than acting on
        ' the wrong one.
        Return CType(page.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Clicks a button from code (the disabled tabs refuse PerformClick).</summary>
    Private Shared Sub Click(ByVal page As Control, ByVal name As String)
        ' OnClick is protected, so reflection is used; it raises the Click handlers of any Control
        ' type without going through PerformClick.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Find(Of Control)(page, name), {EventArgs.Empty})
    End Sub

    ''' <summary>A control's own enabled state, whatever its disabled tab says (Mono keeps it in is_enabled).</summary>
    Private Shared Function OwnEnabled(ByVal page As Control, ByVal name As String) As Boolean
        ' The field is looked up on the Control base type, so one lookup serves every control
        ' class.
        Return CBool(GetType(Control).GetField("is_enabled", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Find(Of Control)(page, name)))
    End Function

    Private Shared Function Check(ByVal page As Control, ByVal name As String) As CheckBox
        Return Find(Of CheckBox)(page, name)
    End Function

    Private Shared Function Stored(ByVal host As TestHost) As IPropertySet
        ' The series settings sit two property sets deep under the frame's CustomProperty, and
        ' every assertion on applied values reads them through here.
        Dim custom = CType(CType(host.Frame, IElementProperties).CustomProperty, IPropertySet)
        Return CType(CType(custom.GetProperty("MapLogicProperties"), IPropertySet).GetProperty("MapSeriesProperties"), IPropertySet)
    End Function

    Private Shared Function Apply(ByVal page As MapSeriesPropertyPage) As List(Of String)
        ' Apply can raise message boxes, such as the warning that pages can not be drawn, so it
        ' runs under ClosingDialogs; an empty list means Apply showed none.
        Return TestHost.ClosingDialogs(Sub() page.Apply())
    End Function

    ''' <summary>
    ''' Checking the clip box must dirty the page and notify the site exactly once. Apply must then
    ''' succeed without messages, and loading the series and turning a page must clip the map to
    ''' that page's square, so the stored ClipFrame is the one the series acts on.
    ''' </summary>
    <Test>
    Public Sub AppliedSettingsAreWhatTheSeriesLoads()
        Dim host As New TestHost("a", 1, "b", 2)
        host.Attach("Version", 8)
        Dim page = Open(host)
        Check(page, "chkClipFrame").CheckState = CheckState.Checked
        ' Both facts go into one array assertion so a failure shows both values together.
        Assert.That({page.IsPageDirty, m_site.ChangeCount = 1}, [Is].EqualTo({True, True}))
        Assert.That(Apply(page), [Is].Empty)
        Assert.That(Stored(host).GetProperty("ClipFrame"), [Is].True)
        host.Manager.SetMapFrame(host.Frame)
        host.Turn(2)
        ' Page 2 is the pair ("b", 2), feature index i = 1, which TestHost places at x = (1 Mod 3)
        ' * 1000 = 1000, so the clip's XMin is 1000.
        Assert.That(host.Map.ClipGeometry.Envelope.XMin, [Is].EqualTo(1000).Within(0.001))
    End Sub

    ''' <summary>
    ''' Under Version 1 the page shows 75, an unchecked mask and a checked LabelTop, although the
    ''' stored values are 30, True and False. Under Version 8 the same keys are shown as stored.
    ''' </summary>
    <Test>
    Public Sub SettingsOfEachVersionAreShownAndNothingIsWrittenWhileLoading()
        Dim host As New TestHost("a", 1)
        Dim settings = host.Attach("Version", 1, "MaskTransparency", CShort(30), "Mask", True, "LabelTop", False)
        Dim page = Open(host)
        Assert.That({Find(Of TextBox)(page, "txtMaskTransparency").Text, CStr(Check(page, "chkMask").Checked), CStr(Check(page, "chkLabelTop").Checked)}, [Is].EqualTo({"75", "False", "True"}))
        ' Filling the controls must neither dirty the page nor notify the site. The array compares
        ' ChangeCount = 0 with True.
        Assert.That({page.IsPageDirty, m_site.ChangeCount = 0}, [Is].EqualTo({False, True}))
        Apply(page)
        Assert.That(Stored(host).GetProperty("Version"), [Is].EqualTo(1), "Apply writes nothing while the page is clean")
        ' Attaching again replaces the settings on the same frame, and the fresh Open reads them
        ' and replaces m_site.
        host.Attach("Version", 8, "MaskTransparency", CShort(30), "Mask", True, "LabelTop", False, "ScaleMaximum", 9000.0, "SetPageName", True, "PageNameFieldName", "NAME")
        page = Open(host)
        Assert.That({Find(Of TextBox)(page, "txtMaskTransparency").Text, CStr(Check(page, "chkMask").Checked), CStr(Check(page, "chkLabelTop").Checked),
                     Find(Of TextBox)(page, "txtMaximumScale").Text, Find(Of ComboBox)(page, "cmbPageNameField").Text}, [Is].EqualTo({"30", "True", "False", "9000", "NAME"}))
    End Sub

    ''' <summary>
    ''' A stored page name field or index layer that the map lacks is reported during Activate and
    ''' reset to &lt;None&gt; immediately. Apply then warns that the pages can not be drawn.
    ''' </summary>
    <Test>
    Public Sub MissingIndexLayerAndFieldsAreReportedAndReset()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8, "SetPageName", True, "PageNameFieldName", "TITLE")
        Dim shown As List(Of String) = Nothing
        Dim page = Open(host, shown)
        ' Single requires exactly one message: the default index layer exists, so only the TITLE
        ' field is reported.
        Assert.That(shown.Single(), Does.Contain("Page Name field 'TITLE' no longer exists"))
        Assert.That(Find(Of ComboBox)(page, "cmbPageNameField").Text, [Is].EqualTo("<None>"))
        Assert.That(page.IsPageDirty, [Is].True, "the reset is written at once")
        host.Attach("Version", 8, "IndexLayerName", "Gone", "ExtentType", 2, "ScaleFieldName", "PAGENUM")
        page = Open(host, shown)
        ' First rather than Single: only the first message is pinned down, and others may follow
        ' it.
        Assert.That(shown.First(), Does.Contain("Index Layer 'Gone' no longer exists"))
        Assert.That(Find(Of ComboBox)(page, "cmbIndexLayer").Text, [Is].EqualTo("<None>"))
        shown = Apply(page)
        Assert.That(shown.Single(), Does.Contain("can not be drawn"))
        ' ExtentType was attached as 2 and comes back 0, so Apply rewrites it along with the layer
        ' name and CanDrawPages.
        Assert.That({Stored(host).GetProperty("IndexLayerName"), Stored(host).GetProperty("ExtentType"), Stored(host).GetProperty("CanDrawPages")}, [Is].EqualTo({"<None>", 0, False}))
    End Sub

    ''' <summary>
    ''' Invalid entries are corrected on Apply: "abc" keeps the loaded fixed scale of 1234, 150
    ''' becomes the transparency limit of 100, and -10 rounding becomes 0. A minimum scale of 2500
    ''' is stored unchanged.
    ''' </summary>
    <Test>
    Public Sub NumericEntriesFollowTheirRules()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8, "FixedScale", 1234.0)
        Dim page = Open(host)
        Find(Of TextBox)(page, "txtFixedScale").Text = "abc"
        Find(Of TextBox)(page, "txtMaskTransparency").Text = "150"
        Find(Of TextBox)(page, "txtRounding").Text = "-10"
        Find(Of TextBox)(page, "txtMinimumScale").Text = "2500"
        ' The field extent is chosen while cmbScaleField has no selection, which is the case the
        ' assertion message describes.
        Find(Of RadioButton)(page, "optExtentField").Checked = True
        Apply(page)
        Dim s = Stored(host)
        Assert.That({CDbl(s.GetProperty("FixedScale")), CDbl(s.GetProperty("MaskTransparency")), CDbl(s.GetProperty("Rounding")), CDbl(s.GetProperty("ScaleMinimum"))}, [Is].EqualTo({1234.0, 100.0, 0.0, 2500.0}))
        Assert.That(s.GetProperty("ExtentType"), [Is].EqualTo(0), "a field extent without a scale field is saved as automatic")
        Find(Of TextBox)(page, "txtMaskTransparency").Text = "-5"
        ' Once PAGENUM is the scale field, the same field extent is stored as 2. Meanwhile -5
        ' transparency is raised to 0 and 500 rounding is kept.
        Find(Of ComboBox)(page, "cmbScaleField").SelectedItem = "PAGENUM"
        Find(Of TextBox)(page, "txtRounding").Text = "500"
        Apply(page)
        s = Stored(host)
        Assert.That({CDbl(s.GetProperty("MaskTransparency")), CDbl(s.GetProperty("Rounding")), CDbl(s.GetProperty("ExtentType"))}, [Is].EqualTo({0.0, 500.0, 2.0}))
    End Sub

    ''' <summary>
    ''' The whole tab control reads as disabled, so Enabled on any inner control would be False too;
    ''' the checks therefore read each control's own flag through OwnEnabled.
    ''' </summary>
    <Test>
    Public Sub EnablingRulesAndTheMaskExpansionKeyFilter()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8)
        Dim page = Open(host)
        Assert.That(Find(Of TabControl)(page, "sstabSeriesProperties").Enabled, [Is].False, "the licence stand-in answers the lowest level")
        Check(page, "chkSortIndex").CheckState = CheckState.Checked
        Assert.That({OwnEnabled(page, "cmbIndexField"), OwnEnabled(page, "chkReverseSort")}, [Is].EqualTo({True, True}))
        Check(page, "chkSortIndex").CheckState = CheckState.Unchecked
        Assert.That({OwnEnabled(page, "cmbIndexField"), OwnEnabled(page, "chkReverseSort")}, [Is].EqualTo({False, False}))
        Check(page, "chkAdjacentAutomaticRotation").CheckState = CheckState.Checked
        Assert.That(OwnEnabled(page, "txtAdjacentRotationTop"), [Is].False)
        Check(page, "chkUniformAdjacentSymbol").CheckState = CheckState.Unchecked
        Assert.That(OwnEnabled(page, "optAdjacentSymbolBottom"), [Is].True)
        Dim box = Find(Of TextBox)(page, "txtMaskExpansion")
        box.Text = "2.5"
        ' OnKeyPress is protected, so it is invoked by reflection to run the box's KeyPress
        ' handlers with fresh event args. Handled = True means the key is refused.
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim handled = Function(c As Char)
                          Dim e As New KeyPressEventArgs(c)
                          onKeyPress.Invoke(box, {e})
                          Return e.Handled
                      End Function
        ' With "2.5" already in the box, a letter and another decimal point are refused, while a
        ' minus sign and a digit pass.
        Assert.That({handled("a"c), handled("."c), handled("-"c), handled("7"c)}, [Is].EqualTo({True, True, False, False}))
    End Sub

    ''' <summary>
    ''' Two UpButton presses lead Apply to store the string "2" under RotatateAdjacentBottom, so the
    ''' stored angle is what the control displays.
    ''' </summary>
    <Test>
    Public Sub RotationArrowsStoreTheValueTheyShow()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8)
        Dim page = Open(host)
        Dim box = Find(Of NumericUpDown)(page, "txtAdjacentRotationBottom")
        box.UpButton()
        box.UpButton()
        Apply(page)
        Assert.That(Stored(host).GetProperty("RotatateAdjacentBottom"), [Is].EqualTo("2"))
    End Sub

    ''' <summary>
    ''' With automatic rotation off, changing only the left angle must leave the loaded right angle
    ''' stored as the text "270" after Apply.
    ''' </summary>
    <Test>
    Public Sub LoadedRotationAnglesAreKeptOnApply()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8, "AutoRotateAdjacent", False, "RotatateAdjacentRight", 270)
        Dim page = Open(host)
        Find(Of NumericUpDown)(page, "txtAdjacentRotationLeft").UpButton()
        Apply(page)
        Assert.That(Stored(host).GetProperty("RotatateAdjacentRight"), [Is].EqualTo("270"))
    End Sub

    ''' <summary>
    ''' The dialog opened by cmdSymbolProps gets its colour button set to red and is accepted. Apply
    ''' must then store a fill symbol whose colour is RGB(255, 0, 0).
    ''' </summary>
    <Test>
    Public Sub AColourChosenForTheGreyMaskSymbolIsKept()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8)
        Dim page = Open(host)
        ' onOpen runs through BeginInvoke on the dialog, and setting DialogResult on a modal form
        ' closes it, so the Click returns.
        TestHost.ClosingDialogs(Sub() Click(page, "cmdSymbolProps"), Sub(f)
                                                                         Find(Of Button)(f, "cmdColor").BackColor = Drawing.Color.Red
                                                                         f.DialogResult = DialogResult.OK
                                                                     End Sub)
        Apply(page)
        Assert.That(CType(Stored(host).GetProperty("MaskSymbol"), IFillSymbol).Color.RGB, [Is].EqualTo(RGB(255, 0, 0)))
    End Sub

    ''' <summary>
    ''' Choosing a layer that lacks the stored NAME field and the PAGENUM rotation field must reset
    ''' both to &lt;None&gt; on Apply. The Other feature class has no fields added.
    ''' </summary>
    <Test>
    Public Sub ANewIndexLayerResetsItsFields()
        Dim host As New TestHost("a", 1)
        Dim other As New ESRI.ArcGIS.Geodatabase.FeatureClass("Other", ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon)
        other.AddFeature(TestHost.Square(0, 0, 10))
        host.Map.AddLayer(New FeatureLayer With {.Name = "Other", .FeatureClass = other})
        host.Attach("Version", 8, "SetPageName", True, "PageNameFieldName", "NAME", "RotatePages", True, "RotateFieldName", "PAGENUM")
        Dim page = Open(host)
        Find(Of ComboBox)(page, "cmbIndexLayer").SelectedItem = "Other"
        Apply(page)
        Dim s = Stored(host)
        Assert.That({s.GetProperty("IndexLayerName"), s.GetProperty("PageNameFieldName"), s.GetProperty("RotateFieldName")}, [Is].EqualTo({"Other", "<None>", "<None>"}))
        ' Moving to <None> first makes the next choice of Other a real change, so the selection
        ' handler runs again.
        Find(Of ComboBox)(page, "cmbIndexLayer").SelectedItem = "<None>"
        ' Layer(0) must be Other, the layer added last, since selecting it afterwards is expected
        ' to report the layer as gone. The page name combo then holds a single item.
        host.Map.DeleteLayer(host.Map.Layer(0))
        Dim shown = TestHost.ClosingDialogs(Sub() Find(Of ComboBox)(page, "cmbIndexLayer").SelectedItem = "Other")
        Assert.That(shown.Single(), Does.Contain("Index Layer no longer exists"), "a layer gone from the map is reported, not read")
        Assert.That(Find(Of ComboBox)(page, "cmbPageNameField").Items.Count, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub SymbolsAdjacentTextAndSampleMacro()
        Dim host As New TestHost("a", 1)
        host.Attach("Version", 8)
        Dim page = Open(host)
        TestHost.ClosingDialogs(Sub() Click(page, "cmdLabelProps"), Sub(f)
                                                                        Find(Of NumericUpDown)(f, "txtSize").Value = 20
                                                                        f.DialogResult = DialogResult.OK
                                                                    End Sub)
        ' Accepting the label dialog with size 20 must redraw the adjacent symbol preview. Apply
        ' later stores that size under AdjacentSymbolTop.
        Assert.That(Find(Of PictureBox)(page, "picAdjacentSymbol").Image, [Is].Not.Null)
        TestHost.ClosingDialogs(Sub() Click(page, "cmdAdjacentText"), Sub(f)
                                                                         Find(Of TextBox)(f, "txtExpression").Text = "[NAME] $$ADJACENT_PAGE_NUMBER"
                                                                         f.DialogResult = DialogResult.OK
                                                                     End Sub)
        Assert.That(Find(Of TextBox)(page, "txtAdjacentText").Text, [Is].EqualTo("[NAME] $$ADJACENT_PAGE_NUMBER"))
        Dim shown = TestHost.ClosingDialogs(Sub() Click(page, "cmdSampleMacro"))
        Assert.That(shown.Single(), Does.Contain("MapSeriesSample"))
        ' The sample macro is written into the running application's Project.Module1, where the
        ' assertion looks for MapSeriesSample.
        Assert.That(CType(AppRef.Running, ESRI.ArcGIS.Framework.Application).CodeModules("Project.Module1"), Does.Contain("Public Sub MapSeriesSample"))
        Apply(page)
        Assert.That(CType(Stored(host).GetProperty("AdjacentSymbolTop"), ITextSymbol).Size, [Is].EqualTo(20))
        Assert.That(Stored(host).GetProperty("AdjacentText"), [Is].EqualTo("[NAME] $$ADJACENT_PAGE_NUMBER"))
    End Sub

    <Test>
    Public Sub DefinitionQueriesAreAddedSwitchedEditedAndDeleted()
        ' The apostrophe in the page name checks that it is doubled inside the SQL literal, as the
        ' expected expression after Turn(1) shows.
        Dim host As New TestHost("O'Neil", 1)
        DefinitionQueryTests.AddLayer(host, "Parcels")
        host.Attach("Version", 8)
        Dim page = Open(host)
        TestHost.ClosingDialogs(Sub() Click(page, "cmdDefinitionQueryAdd"), Sub(f)
                                                                                Find(Of ComboBox)(f, "cmbDefinitionQueryLayer").SelectedItem = "Parcels"
                                                                                Find(Of ComboBox)(f, "cmbField1").SelectedItem = "ZONE"
                                                                                Find(Of ComboBox)(f, "cmbIndexField1").SelectedItem = "NAME"
                                                                                Click(f, "cmdOK")
                                                                            End Sub)
        Dim tree = Find(Of TreeView)(page, "tvwDefinitionQueryLayers")
        Assert.That(tree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name), [Is].EqualTo({"Parcels"}))
        ' The description label spells out the condition built in the dialog: layer field ZONE
        ' equal to index field NAME.
        Assert.That(Find(Of Label)(page, "lblDefinitionQueryDescription").Text, Does.Contain("Select features from Layer: Parcels").And.Contain("ZONE (Layer)  =  NAME (Index Layer)"))
        Apply(page)
        host.Manager.SetMapFrame(host.Frame)
        host.Turn(1)
        Assert.That(CType(host.Map.Layer(0), IFeatureLayerDefinition).DefinitionExpression, [Is].EqualTo("ZONE = 'O''Neil'"))
        ' Unchecking the node switches the query off, and Apply stores False for Parcels under
        ' DefinitionQueryStatus.
        tree.Nodes(0).Checked = False
        Apply(page)
        Assert.That(CType(Stored(host).GetProperty("DefinitionQueryStatus"), IPropertySet).GetProperty("Parcels"), [Is].False)
        TestHost.ClosingDialogs(Sub() Click(page, "cmdDefinitionQueryEdit"), Sub(f)
                                                                                 Find(Of ComboBox)(f, "cmbOperator1").SelectedItem = "<>"
                                                                                 Click(f, "cmdOK")
                                                                             End Sub)
        Apply(page)
        Assert.That(CType(CType(Stored(host).GetProperty("DefinitionQueryProperties"), IPropertySet).GetProperty("Parcels"), IPropertySet).GetProperty("FirstQueryExpressionOperator"), [Is].EqualTo("<>"))
        ' Deleting the only query must empty both the tree and, after Apply, the stored
        ' DefinitionQueryLayers set.
        Click(page, "cmdDefinitionQueryDelete")
        Apply(page)
        Assert.That(tree.Nodes.Count, [Is].EqualTo(0))
        Assert.That(CType(Stored(host).GetProperty("DefinitionQueryLayers"), IPropertySet).Count, [Is].EqualTo(0))
    End Sub

    ''' <summary>
    ''' host.Draw loads the series with ClipFrame on and draws page 1, so the map starts clipped.
    ''' Unchecking the clip and applying must clear the clip and set ClipType to none, and it must
    ''' execute each refresh command once. Cancel then drops the unapplied mask change, and
    ''' Deactivate disposes the page.
    ''' </summary>
    <Test>
    Public Sub ApplyClearsTheClipLoadsTheSeriesAndCancelAndDeactivateEnd()
        Dim host As New TestHost("a", 1)
        Dim layout As New CommandItem, toc As New CommandItem
        Dim commands = CType(host.Doc.CommandBars, ESRI.ArcGIS.Framework.CommandBars).Commands
        ' The command items registered under these two names count their executions, which is how
        ' the test sees that Apply ran each refresh once.
        commands("FENDEVEXLayoutsCmds.RefreshLayout") = layout
        commands("FENDEVEXLayoutsCmds.RefreshTOC") = toc
        host.Draw(1, "Version", 8, "ClipFrame", True)
        Dim page = Open(host)
        Check(page, "chkClipFrame").CheckState = CheckState.Unchecked
        Assert.That(Apply(page), [Is].Empty)
        Assert.That(host.Map.ClipGeometry, [Is].Null)
        Assert.That(host.Map.ClipType, [Is].EqualTo(esriMapClipType.esriMapClipNone))
        Assert.That({layout.ExecuteCount, toc.ExecuteCount}, [Is].EqualTo({1, 1}))
        Check(page, "chkMask").CheckState = CheckState.Checked
        page.Cancel()
        Assert.That(page.IsPageDirty, [Is].False)
        page.Deactivate()
        Assert.That(page.IsDisposed, [Is].True)
    End Sub
End Class
