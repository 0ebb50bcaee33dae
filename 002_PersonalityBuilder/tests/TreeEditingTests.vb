Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Extensions
Imports Weltezo.Personality.Builder.Helpers

''' <summary>
''' Editing the fixture tree: adding from the pick-lists, moving, deleting, cut/copy/paste and
''' undo/redo, each through the control events the program joins.
''' </summary>
Public Class TreeEditingTests

    ''' <summary>
    ''' Reflection finds the control's non-public On* method that takes the argument's runtime type
    ''' and invokes it. The control raises its event, so the form's handlers run as they would for
    ''' real input. DoEvents then lets any queued messages finish before the test looks.
    ''' </summary>
    Private Shared Sub Raise(Target As Control, Name As String, Args As EventArgs)
        Dim Method = Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {Args.GetType()}, Nothing)
        Method.Invoke(Target, {Args})
        Application.DoEvents()
    End Sub

    Private Shared Function NodeOf(Item As Object) As FixtureNode
        ' TagExtension.GetTag maps a model object, such as an attribute or a collection, to the
        ' tree node shown for it. The node is expected to be a FixtureNode.
        Return DirectCast(TagExtension.GetTag(Item), FixtureNode)
    End Function

    ''' <summary>A left press on the node, as the user's click reaches the tree.</summary>
    Private Shared Sub Press(Wiz As PersWiz, Item As Object)
        Raise(Wiz.FixtureTree, "OnMouseDown", MouseAt(Item, MouseButtons.Left))
    End Sub

    Private Shared Function MouseAt(Item As Object, Button As MouseButtons) As MouseEventArgs
        Dim Node = NodeOf(Item)
        ' EnsureVisible expands and scrolls to the node so that Bounds describes where it is
        ' drawn. DoEvents lets the tree lay out first.
        Node.EnsureVisible()
        Application.DoEvents()
        ' The point lies two pixels inside the node's left edge, at its vertical middle, so a hit
        ' test lands on the node. For example, bounds at X 40, Y 60 with height 16 give the point
        ' (42, 68).
        Return New MouseEventArgs(Button, 1, Node.Bounds.X + 2, Node.Bounds.Y + Node.Bounds.Height \ 2, 0)
    End Function

    ''' <summary>
    ''' A right click on the node: the press selects it, and the release makes it the context node
    ''' before showing the menu (which waits for the user, so the test sets the context node and
    ''' clicks the menu item itself).
    ''' </summary>
    Private Shared Sub RightClick(Wiz As PersWiz, Item As Object)
        Raise(Wiz.FixtureTree, "OnMouseDown", MouseAt(Item, MouseButtons.Right))
        ' _ContextNode is set through reflection because the real right-button release would open
        ' a menu that blocks the test.
        GetType(PersWiz).GetField("_ContextNode", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Wiz, NodeOf(Item))
    End Sub

    ''' <summary>Double-clicks the list item holding Data, as the user adds it from a pick-list.</summary>
    Private Shared Sub DoubleClickItem(List As ListView, Data As Object)
        ' The item is matched by reference to Data, not by its text, so two templates with the
        ' same name cannot be confused.
        Dim Item = List.Items.Cast(Of TemplateListItem).First(Function(I) I.Data Is Data)
        ' Focusing the item lets the double-click handler find which item to add.
        Item.Focused = True
        Raise(List, "OnDoubleClick", EventArgs.Empty)
    End Sub

    Private Shared Function TheFixture(Wiz As PersWiz) As Fixture
        Return DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
    End Function

    ''' <summary>Adds the template attribute Name by double-click and returns the fixture's copy.</summary>
    Private Shared Function AddAttribute(Wiz As PersWiz, Name As String) As Attribute
        Dim Template = Wiz.AttributeList.Items.Cast(Of TemplateListItem).First(Function(I) I.Text = Name).Data
        DoubleClickItem(Wiz.AttributeList, Template)
        ' The new copy is expected to be appended, so Last is the one just added.
        Return TheFixture(Wiz).Attributes.Last()
    End Function

    <Fact>
    Public Sub DoubleClickingAnAttributeTemplatePutsACopyUnderAttributes()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Template = Wiz.AttributeList.Items.Cast(Of TemplateListItem).First(Function(I) I.Text = "Dimmer").Data
            DoubleClickItem(Wiz.AttributeList, Template)
            Dim Added = TheFixture(Wiz).Attributes.Single()
            ' The fixture must receive a copy. Editing it must not change the template in the
            ' pick-list.
            Assert.NotSame(Template, Added)
            Assert.Equal("Dimmer", Added.Name)
            ' The Attributes collection's tag is its tree node. That node must get exactly one
            ' child, and the child must carry the added attribute.
            Assert.Same(Added, DirectCast(TheFixture(Wiz).Attributes.GetTag(), TreeNode).Nodes.Cast(Of FixtureNode).Single().Data)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AFunctionDraggedIntoAConditionMovesThere()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            RightClick(Wiz, Dimmer)
            Wiz.AddCondition.PerformClick()
            Dim Condition = Dimmer.Conditions.Single()
            Dim Func = Dimmer.Functions.Single()
            Press(Wiz, Func)
            Dim Data As New DataObject()
            ' The data carries the dragged node under the FixtureNode type and the function under
            ' its own type, as a drag started from the tree would.
            Data.SetData(GetType(FixtureNode), NodeOf(Func))
            Data.SetData(Func)
            Dim Target = NodeOf(Condition)
            ' DragEventArgs coordinates are screen coordinates, so the point inside the condition
            ' node is converted with PointToScreen.
            Dim Point = Wiz.FixtureTree.PointToScreen(New Drawing.Point(Target.Bounds.X + 2, Target.Bounds.Y + 2))
            ' The drop reports a Copy effect, yet the asserts expect a move: the function belongs
            ' to the condition and its node is re-parented under the condition's node.
            Raise(Wiz.FixtureTree, "OnDragDrop", New DragEventArgs(Data, 0, Point.X, Point.Y, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Contains(Func, Condition)
            Assert.Same(Target, NodeOf(Func).Parent)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteFromAContextMenuRemovesTheItemAndItsNode()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = TheFixture(Wiz)
            Fix.Macros.Add(New Macro(Fix) With {.Name = "Reset"})
            ' The parent node is captured before the delete, because the macro's own node will be
            ' gone afterwards.
            Dim Root = NodeOf(Fix.Macros.Single()).Parent
            RightClick(Wiz, Fix.Macros.Single())
            Wiz.MacroRemovePop.PerformClick()
            Assert.Empty(Fix.Macros)
            Assert.Equal(0, Root.Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CutThenPasteMovesAFunctionToAnotherAttributeWithANewId()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            Dim Pan = AddAttribute(Wiz, "Pan")
            Dim Func = Dimmer.Functions.Single()
            Press(Wiz, Func)
            Wiz.ECut.PerformClick()
            Assert.Empty(Dimmer.Functions)
            Press(Wiz, Pan)
            ' The selection is set directly as well as by the press, so the paste targets Pan's
            ' node.
            Wiz.FixtureTree.SelectedNode = NodeOf(Pan)
            Wiz.EPaste.PerformClick()
            Dim Pasted = Pan.Functions.Last()
            Assert.Equal("Dimmer", Pasted.Name)
            ' CopyPastedOnAFunctionGoesToItsAttribute shows that a Dimmer template function has Id
            ' 1. The cut function therefore arrives under Pan with Id 2, not with the Id it had
            ' under Dimmer.
            Assert.Equal(2, Pasted.Id)
            Assert.Same(NodeOf(Pan), NodeOf(Pasted).Parent)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UndoAfterAnEditBringsTheFixtureBackAndRedoRepeatsIt()
        Dim Wiz = OpenPersWiz()
        Try
            AddAttribute(Wiz, "Dimmer")
            AddAttribute(Wiz, "Pan")
            ' The handler is called directly rather than through the menu item, which is kept
            ' hidden and disabled (see UndoStaysBehindTheFeatureGate).
            CallPrivate(Wiz, "EUndo_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Dimmer", TheFixture(Wiz).Attributes.Single().Name)
            ' The second undo goes back past the first add, to a fixture with no attributes.
            CallPrivate(Wiz, "EUndo_Click", Nothing, EventArgs.Empty)
            Assert.Empty(TheFixture(Wiz).Attributes)
            ' The model alone is not enough: the Attributes tree node must also lose its children,
            ' so the tree is rebuilt from the restored fixture.
            Assert.Equal(0, DirectCast(TheFixture(Wiz).Attributes.GetTag(), TreeNode).Nodes.Count)
            CallPrivate(Wiz, "ERedo_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Dimmer", TheFixture(Wiz).Attributes.Single().Name)
            ' Redo re-applies only the most recently undone step, so Dimmer comes back without
            ' Pan, together with its node.
            Assert.Equal(1, DirectCast(TheFixture(Wiz).Attributes.GetTag(), TreeNode).Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AModeDroppedOnAModeAddsACell()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = TheFixture(Wiz)
            Fix.Modes.Add(New Mode(Fix) With {.Name = "Standard"})
            Fix.Modes.Add(New Mode(Fix) With {.Name = "Pixel"})
            Dim Data As New DataObject()
            ' The second mode, Pixel, is dragged onto the first mode, Standard.
            Data.SetData(GetType(FixtureNode), NodeOf(Fix.Modes(1)))
            Data.SetData(Fix.Modes(1))
            Dim Target = NodeOf(Fix.Modes(0))
            ' The target must be laid out before its Bounds give a usable drop point.
            Target.EnsureVisible()
            Application.DoEvents()
            Dim Point = Wiz.FixtureTree.PointToScreen(New Drawing.Point(Target.Bounds.X + 2, Target.Bounds.Y + 2))
            Raise(Wiz.FixtureTree, "OnDragDrop", New DragEventArgs(Data, 0, Point.X, Point.Y, DragDropEffects.Copy, DragDropEffects.Copy))
            ' The drop is expected to add one cell to Standard that names the dropped mode, not to
            ' move or merge the modes.
            Assert.Equal("Pixel", Fix.Modes(0).Cells.Single().ModeName)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ANodeLabelEditRenamesItsItem()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            Wiz.FixtureTree.SelectedNode = NodeOf(Dimmer)
            ' F2 starts a label edit. The edit box appears as the tree's only TextBox child
            ' control.
            Raise(Wiz.FixtureTree, "OnKeyDown", New KeyEventArgs(Keys.F2))
            Wiz.FixtureTree.Controls.OfType(Of TextBox)().Single().Text = "Intensity"
            ' EndEdit(False) commits the edit rather than cancelling it. The new name must then
            ' reach the model, the node text and the first entry of the created list.
            NodeOf(Dimmer).EndEdit(False)
            Application.DoEvents()
            Assert.Equal("Intensity", Dimmer.Name)
            Assert.Equal("Intensity", NodeOf(Dimmer).Text)
            Assert.Equal("Intensity", Wiz.CreatedList.Items(0).Text)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnEditBeginsOnAnAttributeButNotOnALockedNode()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            ' The Manual section and the Attributes section are both locked. Their edit must be
            ' refused, so the edit box stays hidden.
            NodeOf(TheFixture(Wiz).Manual).BeginEdit()
            Assert.False(Wiz.FixtureTree.Controls.OfType(Of TextBox)().Single().Visible)
            NodeOf(TheFixture(Wiz).Attributes).BeginEdit()
            Assert.False(Wiz.FixtureTree.Controls.OfType(Of TextBox)().Single().Visible)

            NodeOf(Dimmer).BeginEdit()
            ' An ordinary item such as an attribute may be renamed, so here the edit box shows.
            Assert.True(Wiz.FixtureTree.Controls.OfType(Of TextBox)().Single().Visible)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheFixturesManufacturerOffersTheMakersOfTheList()
        Dim Wiz = OpenPersWiz()
        Try
            Wiz.FixtureTree.SelectedNode = Wiz.FixtureTree.Nodes(0)
            ' Selecting the root node puts the fixture in the property grid. The Company
            ' property's converter offers the maker names as standard values.
            Dim Company = TypeDescriptor.GetProperties(Wiz.PropertyGrid.SelectedObject)("Company")
            Assert.Contains("Prototype", Company.Converter.GetStandardValues().Cast(Of String)())

            ' A maker with no name of its own, whose empty name is not the shared empty string,
            ' is offered under its ESTA name.
            Dim Known = DirectCast(GetPrivate(Wiz, "_KnownManufacturerList"), ManufacturerList)
            Known.AddManufacturer(32754, "Lamp Maker", String.Copy(""), "LMP")
            ' The maker's ESTA name appears in the list, and no blank entry is added for the empty
            ' name.
            Assert.Contains("Lamp Maker", Company.Converter.GetStandardValues().Cast(Of String)())
            Assert.DoesNotContain("", Company.Converter.GetStandardValues().Cast(Of String)())
            Assert.Equal("Lamp Maker", Known(Known.Count - 1))
        Finally
            ' ManufacturerList.Manufacturers is shared across tests, so the maker added here is
            ' removed again.
            ManufacturerList.Manufacturers.RemoveAll(Function(M) M.EstaManufacturer = "Lamp Maker")
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub GenericDeleteRemovesAHistoryEntry()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = TheFixture(Wiz)
            ' With no History node selected, this first double-click is expected to add nothing.
            DoubleClickItem(Wiz.HistoriesList, Wiz.HistoriesList.Items.Cast(Of TemplateListItem).First().Data)
            Assert.Empty(Fix.History)
            Wiz.FixtureTree.SelectedNode = NodeOf(Fix.History)
            ' Once the History node is selected, the same double-click adds one entry under it.
            DoubleClickItem(Wiz.HistoriesList, Wiz.HistoriesList.Items.Cast(Of TemplateListItem).First().Data)
            RightClick(Wiz, Fix.History.Single())
            ' The generic remove item acts on the context node set by RightClick.
            Wiz.GRemove.PerformClick()
            Assert.Empty(Fix.History)
            Assert.Equal(0, NodeOf(Fix.History).Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheDeleteKeyDeletesTheSelectedConditionButNotTheElse()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            RightClick(Wiz, Dimmer)
            Wiz.AddCondition.PerformClick()
            ' The else condition must survive Delete, so only the one condition added above
            ' remains.
            Press(Wiz, Dimmer.ElseCondition)
            Raise(Wiz.FixtureTree, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Single(Dimmer.Conditions)
            Press(Wiz, Dimmer.Conditions.Single())
            ' An ordinary condition is deleted by the same key.
            Raise(Wiz.FixtureTree, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Empty(Dimmer.Conditions)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MacroAddStepAndModeAutoOffset()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = TheFixture(Wiz)
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            Fix.Macros.Add(New Macro(Fix) With {.Name = "Reset"})
            RightClick(Wiz, Fix.Macros.Single())
            ' Adding a palette step to the context macro gives it exactly one step.
            Wiz.MacroAddPalettePop.PerformClick()
            Assert.Single(Fix.Macros.Single().Steps)
            Fix.Modes.Add(New Mode(Fix) With {.Name = "Standard"})
            Dim Standard = Fix.Modes.Single()
            ' The offset starts at "7" so the auto offset visibly changes it. As the mode's only
            ' attribute, Dimmer is expected to get offset "1".
            Standard.Attributes.Add(New ModeAttribute(Standard, Dimmer) With {.ChannelOffset = "7"})
            RightClick(Wiz, Standard)
            Wiz.ModeOffset.PerformClick()
            Assert.Equal("1", Standard.Attributes.Single().ChannelOffset)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CopyPastedOnAFunctionGoesToItsAttribute()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            Dim Func = Dimmer.Functions.Single()
            Press(Wiz, Func)
            Wiz.ECopy.PerformClick()
            RightClick(Wiz, Func)
            ' Pasting with a function as the target goes to that function's attribute. The copy
            ' gets the next Id, giving Ids 1 and 2, and its node is placed under Dimmer's node.
            Wiz.FCPaste.PerformClick()
            Assert.Equal({1, 2}, Dimmer.Functions.Select(Function(F) F.Id).ToArray())
            Assert.Same(NodeOf(Dimmer), NodeOf(Dimmer.Functions(1)).Parent)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WithATextBoxFocusedCutAndPasteActOnItsText()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Dimmer = AddAttribute(Wiz, "Dimmer")
            Press(Wiz, Dimmer)
            ' AssignStart's tab is selected first so the box can take focus. A control on a hidden
            ' tab cannot.
            Wiz.ViewTabPages.SelectedTab = Wiz.AssignStart.Parent
            Wiz.AssignStart.Text = "12"
            Wiz.AssignStart.Focus()
            Wiz.AssignStart.SelectAll()
            Application.DoEvents()
            ' With the text box focused and its text selected, cut and paste are expected to edit
            ' the text instead of the tree.
            Wiz.ECut.PerformClick()
            Assert.Equal("", Wiz.AssignStart.Text)
            Wiz.EPaste.PerformClick()
            Assert.Equal("12", Wiz.AssignStart.Text)
            ' The fixture is left alone: the paste neither duplicated nor removed the attribute.
            Assert.Single(TheFixture(Wiz).Attributes)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UndoStaysBehindTheFeatureGate()
        Dim Wiz = OpenPersWiz()
        Try
            AddAttribute(Wiz, "Dimmer")
            ' With the feature off, Undo stays hidden and disabled even after an edit that could
            ' be undone.
            Assert.False(Wiz.EUndo.Visible)
            Assert.False(Wiz.EUndo.Enabled)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

End Class
