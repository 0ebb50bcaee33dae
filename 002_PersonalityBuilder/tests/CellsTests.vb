Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Helpers

''' <summary>
''' Each test opens a new PersWiz through OpenPersWiz, builds its modes with ShowCellsOfMain, drives
''' the form by PerformClick or by calling its private handlers, and disposes the form in Finally
''' even when an assertion fails.
''' </summary>
Public Class CellsTests

    ''' <summary>
    ''' Gives the started fixture a mode "Pixel" of two attributes and a mode "Main", selects Main
    ''' in the tree and shows View › Sub Fixture Cells.
    ''' </summary>
    Private Function ShowCellsOfMain(Wiz As PersWiz, ByRef Main As Mode) As Mode
        ' The modes and attributes go straight into the collections of the fixture the form holds,
        ' without passing through its menus or lists.
        Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        Dim Pixel As New Mode(Fix) With {.Name = "Pixel"}
        ' Ids 1 and 2 serve as both the attribute Ids and the channel offsets "1" and "2"; the Add
        ' Cell test expects every cell of Main to link exactly these Ids, in this order.
        For Id As Integer = 1 To 2
            Dim Attr As New Weltezo.Personality.Attribute(Fix) With {.Id = Id, .Name = "Colour " & Id}
            Fix.Attributes.Add(Attr)
            Pixel.Attributes.Add(New ModeAttribute(Pixel, Attr) With {.ChannelOffset = CStr(Id)})
        Next
        Main = New Mode(Fix) With {.Name = "Main"}
        Fix.Modes.Add(Pixel)
        Fix.Modes.Add(Main)
        ' The selected tree node decides whose cells VCells shows, so the caption then reads
        ' "Cells for Mode: Main".
        Wiz.FixtureTree.SelectedNode = ModeNode(Wiz, Main)
        Wiz.VCells.PerformClick()
        Return Pixel
    End Function

    ''' <summary>
    ''' Picks the mode the new cells are made from, sets how many, and presses Add; it returns Pixel
    ''' unchanged so that it can wrap ShowCellsOfMain, as in AddCells(Wiz, ShowCellsOfMain(Wiz,
    ''' Main), 2).
    ''' </summary>
    Private Function AddCells(Wiz As PersWiz, Pixel As Mode, Count As Integer) As Mode
        Wiz.CellTabModeCombo.SelectedItem = Pixel
        Wiz.CellTabCountEdt.Value = Count
        Wiz.CellTabAddBtn.PerformClick()
        Return Pixel
    End Function

    ''' <summary>
    ''' Looks under the first root node for the child titled "Modes" and returns its FixtureNode
    ''' whose Data is this very Mode object; First throws InvalidOperationException if either is
    ''' missing, which fails the test at once.
    ''' </summary>
    Private Function ModeNode(Wiz As PersWiz, Mode As Mode) As TreeNode
        Dim Modes = Wiz.FixtureTree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(N) N.Text = "Modes")
        Return Modes.Nodes.Cast(Of FixtureNode).First(Function(N) N.Data Is Mode)
    End Function

    ''' <summary>
    ''' Reads the names from the grid's DataSource, so it sees the bound list rather than painted
    ''' rows; the cast assumes every bound item is a ModeCell.
    ''' </summary>
    Private Function ListedCells(Wiz As PersWiz) As String()
        Return DirectCast(Wiz.CellsGrd.DataSource, IList).Cast(Of ModeCell).Select(Function(C) C.Name).ToArray()
    End Function

    <Fact>
    Public Sub TheCellsTabListsTheCurrentModeAndOffersTheOtherModes()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            Dim Pixel = ShowCellsOfMain(Wiz, Main)
            Assert.Same(Wiz.CellsTab, Wiz.ViewTabPages.SelectedTab)
            Assert.Equal("Cells for Mode: Main", Wiz.CellsGrd.CaptionText)
            ' Only Pixel is offered: Main, whose cells are shown, is not listed as its own cell
            ' source.
            Assert.Equal({Pixel}, Wiz.CellTabModeCombo.Items.Cast(Of Mode).ToArray())
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AddCellAddsCountLinkedCellsThatTheGridAndTheTreeShow()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            Dim Pixel = AddCells(Wiz, ShowCellsOfMain(Wiz, Main), 2)
            Assert.Equal({"Cell 1", "Cell 2"}, ListedCells(Wiz))
            ' Every cell links both of Pixel's attribute Ids, 1 then 2.
            Assert.All(Main.Cells, Sub(C) Assert.Equal({1, 2}, C.AttributeLinks.Select(Function(L) L.AttributeId).ToArray()))
            Dim Node = ModeNode(Wiz, Main)
            ' The mode node's children come in this order, so Nodes(1) is the Cells node here and
            ' in the tests below, with one child per cell.
            Assert.Equal({"Cell Master", "Cells", "Compatibility Attributes"}, Node.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray())
            Assert.Equal(2, Node.Nodes(1).Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SelectingAModesCellsNodeShowsItsCellsOnTheOpenTab()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            Dim Pixel = AddCells(Wiz, ShowCellsOfMain(Wiz, Main), 1)
            Wiz.FixtureTree.SelectedNode = ModeNode(Wiz, Pixel)
            Wiz.VCells.PerformClick()
            Assert.Equal("Cells for Mode: Pixel", Wiz.CellsGrd.CaptionText)
            ' Main's Cells node is selected while Pixel's cells are shown; the grid goes back to
            ' Main's single cell without leaving the Cells tab.
            Wiz.FixtureTree.SelectedNode = ModeNode(Wiz, Main).Nodes(1)
            Assert.Same(Wiz.CellsTab, Wiz.ViewTabPages.SelectedTab)
            Assert.Equal({"Cell 1"}, ListedCells(Wiz))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteCellRemovesTheSelectedRow()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            AddCells(Wiz, ShowCellsOfMain(Wiz, Main), 2)
            ' Row 0 holds Cell 1, and the cell that remains keeps the name Cell 2 rather than
            ' being renumbered, in the mode and in the grid.
            Wiz.CellsGrd.Select(0)
            Wiz.CellTabDeleteBtn.PerformClick()
            Assert.Equal({"Cell 2"}, Main.Cells.Select(Function(C) C.Name).ToArray())
            Assert.Equal({"Cell 2"}, ListedCells(Wiz))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AModeDroppedOnTheGridAddsACellButTheModeItselfIsRefused()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            Dim Pixel = ShowCellsOfMain(Wiz, Main)
            ' The arguments carry the mode as data, allow Copy or Link and start with Effect None,
            ' so the assertions see only what DragOver set; the handlers are called directly
            ' because no real drag takes place.
            Dim Drag = Function(M As Mode) New DragEventArgs(New DataObject(M), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Link, DragDropEffects.None)
            Dim Over = Drag(Pixel)
            CallPrivate(Wiz, "CellsGrd_DragOver", Wiz.CellsGrd, Over)
            ' Another mode is accepted as a link, while Main dropped on its own cells grid is
            ' refused with None.
            Assert.Equal(DragDropEffects.Link, Over.Effect)
            Dim Self = Drag(Main)
            CallPrivate(Wiz, "CellsGrd_DragOver", Wiz.CellsGrd, Self)
            Assert.Equal(DragDropEffects.None, Self.Effect)
            ' Dropping the accepted Pixel arguments adds one cell to Main whose ModeName is Pixel.
            CallPrivate(Wiz, "CellsGrd_DragDrop", Wiz.CellsGrd, Over)
            Assert.Equal({"Pixel"}, Main.Cells.Select(Function(C) C.ModeName).ToArray())
            Assert.Equal({"Cell 1"}, ListedCells(Wiz))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheCellMenuDeletesTheCellFromTreeModeAndChannelView()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            AddCells(Wiz, ShowCellsOfMain(Wiz, Main), 2)
            Wiz.VChannels.PerformClick()
            Assert.Equal(2, DirectCast(Wiz.ChannelsGrd.DataSource, IList).Count)
            Dim CellsNode = ModeNode(Wiz, Main).Nodes(1)
            ' The menu item works on the private _ContextNode, which is set here by reflection to
            ' Cell 1's node, the first child of the Cells node.
            GetType(PersWiz).GetField("_ContextNode", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Wiz, CellsNode.Nodes(0))
            Wiz.DeleteCellMenuItem.PerformClick()
            Assert.Equal({"Cell 2"}, Main.Cells.Select(Function(C) C.Name).ToArray())
            Assert.Single(CellsNode.Nodes.Cast(Of TreeNode))
            ' The channel rows are read late-bound through CallByName because their type is not
            ' named in this file; only Cell 2's row must remain.
            Assert.Equal({"Cell 2"}, DirectCast(Wiz.ChannelsGrd.DataSource, IList).Cast(Of Object).Select(Function(R) CStr(CallByName(R, "Name", CallType.Get))).ToArray())
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheCellMenuAddsAnAttributeLink()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Main As Mode = Nothing
            AddCells(Wiz, ShowCellsOfMain(Wiz, Main), 1)
            Dim CellNode = ModeNode(Wiz, Main).Nodes(1).Nodes(0)
            GetType(PersWiz).GetField("_ContextNode", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Wiz, CellNode)
            Wiz.AddLinkMenuItem.PerformClick()
            ' The one cell starts with two links, to Ids 1 and 2; the menu adds a third, and the
            ' cell's tree node gains a matching child.
            Assert.Equal(3, Main.Cells(0).AttributeLinks.Count)
            Assert.Equal(3, CellNode.Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

End Class
