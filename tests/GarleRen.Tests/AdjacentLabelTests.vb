' Tests of labels for the pages around the drawn page.
Imports NUnit.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports FENDEVEXBookLayouts

''' <summary>
''' Each test builds a fresh TestHost, draws one page with Draw and reads back the text elements and
''' stored texts. After the page number, Draw takes its options as name and value pairs, such as
''' "LabelTop", False.
''' </summary>
<TestFixture>
Public Class AdjacentLabelTests
    ''' <summary>A 3 x 3 grid of pages 1 to 9, row by row from the top left, on a square frame.</summary>
    Private Shared Function Grid() As TestHost
        ' Page 5 is the centre of this grid, so its edge neighbours are 2 (top), 8 (bottom), 4
        ' (left) and 6 (right), and its corners are 1, 3, 7 and 9. Most expectations below come
        ' from this layout.
        Return New TestHost("p1", 1, "p2", 2, "p3", 3, "p4", 4, "p5", 5, "p6", 6, "p7", 7, "p8", 8, "p9", 9)
    End Function

    ''' <summary>The labels on the layout as "SIDE: text", the side taken from the element name.</summary>
    Private Shared Function Labels(ByVal host As TestHost) As List(Of String)
        ' Only text elements on the page layout count. An element named
        ' Layers_MLCADJACENTPAGELISTING_TOP with the text "See Page 2" becomes "TOP: See Page 2".
        Return CType(host.Doc.PageLayout, PageLayout).Elements.OfType(Of TextElement)().Select(Function(e) e.Name.Replace("Layers_MLCADJACENTPAGELISTING_", "") & ": " & e.Text).ToList()
    End Function

    Private Shared Function Label(ByVal host As TestHost, ByVal side As String) As TextElement
        ' Single throws when no element, or more than one, has the side's name, so every call also
        ' checks that exactly one label exists for that side.
        Return CType(host.Doc.PageLayout, PageLayout).Elements.OfType(Of TextElement)().Single(Function(e) e.Name = "Layers_MLCADJACENTPAGELISTING_" & side)
    End Function

    Private Shared Function Stored(ByVal host As TestHost, ByVal key As String) As String
        ' The texts sit two levels down in the frame's custom property set: first
        ' MapLogicProperties, then MapSeriesProperties, then the key.
        Dim custom = CType(CType(host.Frame, IElementProperties).CustomProperty, ESRI.ArcGIS.esriSystem.IPropertySet)
        Return CStr(CType(custom.GetProperty("MapLogicProperties"), ESRI.ArcGIS.esriSystem.IPropertySet).GetProperty("MapSeriesProperties").GetProperty(key))
    End Function

    <Test>
    Public Sub CentrePageLabelsEachNeighbourOnItsSide()
        Dim host = Grid()
        host.Draw(5, "Version", 8)
        ' EquivalentTo ignores order. Without ListAllAdjacent only the four sides get a label, and
        ' the corner pages 1, 3, 7 and 9 get none.
        Assert.That(Labels(host), [Is].EquivalentTo({"TOP: See Page 2", "BOTTOM: See Page 8", "LEFT: See Page 4", "RIGHT: See Page 6"}))
        ' AdjacentAll joins the texts of all eight neighbours with ", ", so splitting on that
        ' separator must give every page from 1 to 9 except 5.
        Assert.That(Stored(host, "AdjacentAll").Split({", "}, StringSplitOptions.None), [Is].EquivalentTo(Enumerable.Range(1, 9).Where(Function(p) p <> 5).Select(Function(p) "See Page " & p)))
        Assert.That({Stored(host, "AdjacentTopBest"), Stored(host, "AdjacentBottomBest"), Stored(host, "AdjacentLeftBest"), Stored(host, "AdjacentRightBest")},
                    [Is].EqualTo({"See Page 2", "See Page 8", "See Page 4", "See Page 6"}))
        Dim top = CType(Label(host, "TOP").Geometry, ESRI.ArcGIS.Geometry.IPoint)
        Assert.That({top.X, top.Y}, [Is].EqualTo({4.0, 7.1}).Within(0.0001), "centred on the frame's top edge, pushed out by the distance")
    End Sub

    <Test>
    Public Sub CornersAreTaggedAndStored()
        Dim host = Grid()
        host.Draw(5, "Version", 8)
        ' The corner texts are stored even though no corner label is drawn by default.
        Assert.That({Stored(host, "AdjacentTopLeft"), Stored(host, "AdjacentTopRight"), Stored(host, "AdjacentBottomLeft"), Stored(host, "AdjacentBottomRight")},
                    [Is].EqualTo({"See Page 1", "See Page 3", "See Page 7", "See Page 9"}))
        ' The top list holds the whole top row, corners included. The left list holds only page 4,
        ' without corners 1 and 7.
        Assert.That(Stored(host, "AdjacentTopAll").Split({", "}, StringSplitOptions.None), [Is].EquivalentTo({"See Page 1", "See Page 2", "See Page 3"}))
        Assert.That(Stored(host, "AdjacentLeftAll"), [Is].EqualTo("See Page 4"))
    End Sub

    <Test>
    Public Sub AllLabelsListedWithCornersRotatedOrNot()
        Dim host = Grid()
        host.Draw(5, "Version", 8, "ListAllAdjacent", True)
        ' With ListAllAdjacent there are eight labels: the four sides and the four corners.
        Assert.That(Labels(host).Count, [Is].EqualTo(8))
        ' Pages 1 and 3 are the top corners. Their angles are rounded to four places and compared
        ' without order, so the test does not fix which corner gets 45 and which gets -45.
        Dim angles = CType(host.Doc.PageLayout, PageLayout).Elements.OfType(Of TextElement)().Where(Function(e) e.Text = "See Page 1" OrElse e.Text = "See Page 3").Select(Function(e) Math.Round(e.Symbol.Angle, 4))
        Assert.That(angles, [Is].EquivalentTo({45.0, -45.0}))
        ' This second Draw sees only its own labels, because drawing replaces the earlier ones
        ' (see LabelsAreReplacedAndRemoved).
        host.Draw(5, "Version", 8, "ListAllAdjacent", True, "RotateAdjacentCorners", False)
        angles = CType(host.Doc.PageLayout, PageLayout).Elements.OfType(Of TextElement)().Where(Function(e) e.Text = "See Page 1" OrElse e.Text = "See Page 3").Select(Function(e) Math.Round(e.Symbol.Angle, 4))
        Assert.That(angles, [Is].EquivalentTo({0.0, 0.0}))
    End Sub

    <Test>
    Public Sub SidesSwitchedOffOrNoLabelsKeepTheTexts()
        Dim host = Grid()
        host.Draw(5, "Version", 8, "LabelTop", False, "LabelRight", False)
        Assert.That(Labels(host), [Is].EquivalentTo({"BOTTOM: See Page 8", "LEFT: See Page 4"}))
        ' Switching a side off clears its stored best text as well as its label.
        Assert.That(Stored(host, "AdjacentTopBest"), [Is].Empty)
        ' With LabelAdjacent off, no label is drawn at all, yet the stored texts stay filled, as
        ' AdjacentRightBest shows.
        host.Draw(5, "Version", 8, "LabelAdjacent", False)
        Assert.That(Labels(host), [Is].Empty)
        Assert.That(Stored(host, "AdjacentRightBest"), [Is].EqualTo("See Page 6"))
    End Sub

    <Test>
    Public Sub FixedAndAutomaticRotation()
        Dim host = Grid()
        ' Each side takes its own fixed angle from the option that names it.
        host.Draw(5, "Version", 8, "RotatateAdjacentLeft", 90, "RotatateAdjacentRight", 270, "RotatateAdjacentTop", 10)
        Assert.That({Label(host, "LEFT").Symbol.Angle, Label(host, "RIGHT").Symbol.Angle, Label(host, "TOP").Symbol.Angle}, [Is].EqualTo({90.0, 270.0, 10.0}).Within(0.0001))
        ' Automatic rotation gives 0 for the left and right labels and -90 for the top one.
        host.Draw(5, "Version", 8, "AutoRotateAdjacent", True)
        Assert.That({Label(host, "LEFT").Symbol.Angle, Label(host, "RIGHT").Symbol.Angle, Label(host, "TOP").Symbol.Angle}, [Is].EqualTo({0.0, 0.0, -90.0}).Within(0.0001))
    End Sub

    <Test>
    Public Sub RotatedPageTurnsTheSides()
        ' Built by hand so that the ROT field can be added before any feature.
        Dim rotated As New TestHost()
        rotated.Index.AddField("ROT", esriFieldType.esriFieldTypeInteger)
        For i = 0 To 8
            ' The column is i Mod 3 and the row is i \ 3, with each row 1000 further down. For
            ' example, i = 5 gives column 2 and row 1, which is page 6, east of page 5. Every page
            ' has ROT 90.
            rotated.Index.AddFeature(TestHost.Square((i Mod 3) * 1000, -(i \ 3) * 1000, 1000), "p", i + 1, 90)
        Next
        ' With the page turned by 90, its east neighbour, page 6, becomes the top and its north
        ' neighbour, page 2, becomes the left.
        rotated.Draw(5, "Version", 8, "RotatePages", True, "RotateFieldName", "ROT")
        Assert.That(Stored(rotated, "AdjacentTopBest"), [Is].EqualTo("See Page 6"))
        Assert.That(Stored(rotated, "AdjacentLeftBest"), [Is].EqualTo("See Page 2"))
    End Sub

    <Test>
    Public Sub GapsNeedTheExpandedSearch()
        Dim host As New TestHost()
        host.Index.AddFeature(TestHost.Square(0, 0, 1000), "a", 1)
        ' Both squares are 1000 across and start 1050 apart, which leaves a gap of 50. A plain
        ' search finds no neighbour across it, but an expansion of 100 does.
        host.Index.AddFeature(TestHost.Square(1050, 0, 1000), "b", 2)
        host.Draw(1, "Version", 8)
        Assert.That(Labels(host), [Is].Empty)
        host.Draw(1, "Version", 8, "ExpandNeighborSearch", True, "NeighborSearchExpansion", 100.0)
        Assert.That(Labels(host), [Is].EqualTo({"RIGHT: See Page 2"}))
    End Sub

    <Test>
    Public Sub TextThatDoesNotVerifyGivesNoLabel()
        Dim host = Grid()
        ' For the top neighbour, [NAME] gives "p2" and $$ADJACENT_PAGE_NUMBER gives 2.
        host.Draw(5, "Version", 8, "AdjacentText", "[NAME] page $$ADJACENT_PAGE_NUMBER")
        Assert.That(Label(host, "TOP").Text, [Is].EqualTo("p2 page 2"))
        ' A field the index table lacks fails verification. Then no label is drawn and AdjacentAll
        ' stays empty.
        host.Draw(5, "Version", 8, "AdjacentText", "[MISSING] page")
        Assert.That(Labels(host), [Is].Empty)
        Assert.That(Stored(host, "AdjacentAll"), [Is].Empty)
    End Sub

    <Test>
    Public Sub NeighboursOutsideTheDefinitionExpressionAreIgnored()
        Dim host = Grid()
        ' Page 6, the right neighbour, is filtered out by the expression, so the expected set has
        ' no right label.
        host.IndexLayer.DefinitionExpression = "PAGENUM <> 6"
        host.Draw(5, "Version", 8)
        Assert.That(Labels(host), [Is].EquivalentTo({"TOP: See Page 2", "BOTTOM: See Page 7", "LEFT: See Page 4"}))
    End Sub

    <Test>
    Public Sub BookSectionsRenumberThePages()
        Dim host = Grid()
        Try
            ' BookState is shared static state. The Finally block resets it so that later tests
            ' see no active book.
            BookState.ActiveType = "SectionTemplate"
            BookState.ActiveKey = "atlas"
            BookState.SectionStart("north") = 12
            ' The stub matches the template "atlas" by the part before "$" and so finds section
            ' "north". The drawn page 5 comes first in the list, so it takes the starting number
            ' 12. Page 6 follows as 13 and page 2 as 14.
            BookState.SectionTemplates("north") = New List(Of String) From {"atlas$5", "atlas$6", "atlas$2"}
            host.Draw(5, "Version", 8, "AdjacentText", "$$PAGE_NUMBER to $$ADJACENT_PAGE_NUMBER")
            Assert.That(Label(host, "RIGHT").Text, [Is].EqualTo("12 to 13"))
            Assert.That(Label(host, "TOP").Text, [Is].EqualTo("12 to 14"))
            ' Page 4 has no template in the section, and the test expects 11 for it.
            Assert.That(Label(host, "LEFT").Text, [Is].EqualTo("12 to 11"))
        Finally
            BookState.ActiveType = ""
            BookState.SectionStart.Clear()
            BookState.SectionTemplates.Clear()
        End Try
    End Sub

    <Test>
    Public Sub LabelsAreReplacedAndRemoved()
        Dim host = Grid()
        host.Draw(5, "Version", 8)
        ' Turning to page 1, the top-left corner, leaves only right (page 2) and bottom (page 4)
        ' neighbours. None of page 5's labels remain.
        host.Turn(1)
        Assert.That(Labels(host), [Is].EquivalentTo({"RIGHT: See Page 2", "BOTTOM: See Page 4"}))
        ' RemoveAdjacentLabels takes away every adjacent label from the layout.
        host.Manager.RemoveAdjacentLabels()
        Assert.That(Labels(host), [Is].Empty)
    End Sub
End Class
