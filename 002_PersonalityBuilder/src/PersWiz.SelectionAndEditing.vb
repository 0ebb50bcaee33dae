' Handles selection, right-click menus, clipboard and undo in the personality editor's fixture
' tree. Each tree node carries a data item, and the item's tag leads back to its node.
' _FixtureTreeSelected holds the selected data items, and _ContextNode holds the node last
' right-clicked. FixtureTree_MouseUp sets _ContextNode before it opens a context menu, and the
' menu handlers, the role handlers and paste then read it. Fixture edits push whole Fixture copies
' onto UndoStack. Undo and redo move those copies between UndoStack and RedoStack, and
' RestoreSnapshot rebuilds the tree and lists from the copy.
Imports Weltezo.General
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Personality
Imports Weltezo.Personality.Builder.Personality.DataHelper
Imports Weltezo.Personality.Attribute
Imports Weltezo.Personality.DisplayText
Imports Weltezo.Personality.Templates
Imports Weltezo.Personality.Function
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality.Builder.Extensions.TagExtension
Imports Weltezo.Personality.Macro
Imports Weltezo.Personality.MacroStep
Imports Weltezo.Personality.Presets
Imports Weltezo.Personality.Graphics.PersonalityPreview
Imports WeltezoPrefsLib.cPreferences
Imports System.ComponentModel

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form


#Region "Multi Select code"
    Private Sub FixtureTreeDeSelect(ByVal Node As FixtureNode)
        ' Only a node whose exact type is FixtureNode, and which is selected, is changed; any
        ' other node is left alone.
        If Node.GetType Is GetType(FixtureNode) AndAlso FixtureTreeSelected(Node) Then
            _FixtureTreeSelected.Remove(Node.Data)
            ' The node's background is the only visible sign of selection, so it goes back to
            ' white once the item is out of the list.
            Try
                Node.BackColor = Color.White
            Catch ex As Exception
                ExceptionHandling.ExceptionManager.LogException(ex, Diagnostics.TraceEventType.Error)
                MsgBox("NULL Tag Error", MsgBoxStyle.OkOnly, "Personality Builder")
            End Try

        End If
    End Sub

    Private Sub FixtureTreeMultiSelect(ByVal Node As FixtureNode)
        ' ModifierKeys is a flag set, so the And result is nonzero, and taken as True, while Ctrl
        ' is held. Ctrl toggles this node alone, Shift selects a run of siblings, and a plain
        ' click calls FixtureTreeSelect with False where Ctrl passes True.
        If ModifierKeys And Keys.Control Then
            If Not FixtureTreeSelected(Node) Then
                FixtureTreeSelect(Node, True)
            Else
                FixtureTreeDeSelect(Node)
            End If
        ElseIf ModifierKeys And Keys.Shift Then
            FixtureTreeRangeSelect(Node)
        Else
            FixtureTreeSelect(Node, False)
        End If
    End Sub

    Private Sub FixtureTreeRangeSelect(ByVal Node As FixtureNode)
        ' With nothing selected there is no anchor, so a Shift click does nothing.
        If _FixtureTreeSelected.Count > 0 Then
            ' The anchor is the first selected item; GetTag turns it back into its node, whose
            ' Index is its place among its siblings.
            Dim first As Integer = CInt(Weltezo.Personality.Builder.Extensions.TagExtension.GetTag(_FixtureTreeSelected(0)).Index)
            Dim last As Integer = Node.Index
            ' The old selection is cleared first, so the range replaces it; the anchor is added
            ' again as the first item, so it stays the anchor for the next Shift click.
            FTClearSelected()
            ' The step follows the direction of the click. With the anchor at index 5 and a click
            ' on index 2 the step is -1, and 5, 4, 3 and 2 are selected, in that order.
            For i As Integer = first To last Step IIf(last < first, -1, 1)
                ' The bound check drops indexes that the clicked node's parent does not have, as
                ' when the anchor lies under another parent with more children.
                If i < Node.Parent.GetNodeCount(False) And i >= 0 Then
                    _FixtureTreeSelected.Add(DirectCast(Node.Parent.Nodes(i), FixtureNode).Data)
                    Node.Parent.Nodes(i).BackColor = Color.LightGray
                End If
            Next
        End If
    End Sub
    Private Sub FTClearSelected()
        ' Null entries are skipped because their nodes cannot be reached through a tag.
        For Each dataItem In (From I In _FixtureTreeSelected Where I IsNot Nothing)
            Try
                Weltezo.Personality.Builder.Extensions.TagExtension.GetTag(dataItem).BackColor = Color.White
            Catch ex As Exception
                ExceptionHandling.ExceptionManager.LogException(ex, Diagnostics.TraceEventType.Error)
                MsgBox("NULL Tag Error", MsgBoxStyle.OkOnly, "Personality Builder")
            End Try
        Next
        ' The list is emptied only after every reachable node's colour has been reset.
        _FixtureTreeSelected.Clear()
    End Sub

#End Region


    Private Function AtValue(ByVal DMXStart As Integer, ByVal DMXEnd As Integer) As Integer

        ' Returns the midpoint of the right-clicked item's DMX range, whichever end is larger,
        ' using integer division. With start 200 and end 100 it gives 100 + 50 = 150; with 10 and
        ' 15 it gives 10 + 2 = 12; with equal ends it gives that value.
        If _ContextNode.Data.DMXStart > _ContextNode.Data.DMXEnd Then
            Return _ContextNode.Data.DMXEnd + (_ContextNode.Data.DMXStart - _ContextNode.Data.DMXEnd) \ 2
        ElseIf _ContextNode.Data.DMXStart < _ContextNode.Data.DMXEnd Then
            Return _ContextNode.Data.DMXStart + (_ContextNode.Data.DMXEnd - _ContextNode.Data.DMXStart) \ 2
        Else
            Return _ContextNode.Data.DMXStart
        End If
    End Function

    Private Sub ModesList_DoubleClick(sender As Object, e As EventArgs) Handles ModesList.DoubleClick
        ' The list item's Data, not its text, is what AddToTree places under the tree's selected
        ' node.
        AddToTree(FixtureTree.SelectedNode, sender.FocusedItem.Data)
    End Sub
    Private Sub ModesList_ReturnKey(sender As Object, e As KeyPressEventArgs) Handles ModesList.KeyPress
        ' Enter adds the item the same way a double click does.
        If e.KeyChar = ChrW(Keys.Enter) Then
            AddToTree(FixtureTree.SelectedNode, sender.FocusedItem.Data)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the general, condition and both function context menus, since
    ''' DeleteSelected acts on the current selection whatever the node type.
    ''' </summary>
    Private Sub GRemove_Click(sender As Object, e As EventArgs) Handles GRemove.Click, CCDelete.Click, FCDelete.Click, FRCDelete.Click
        DeleteSelected()
    End Sub

    Private Sub AddCondition_Click(sender As Object, e As EventArgs) Handles AddCondition.Click
        Dim Attr As Attribute = TryCast(_ContextNode.Data, Attribute)
        ' Conditions can only be added when the right-clicked node holds an Attribute; on any
        ' other node the click does nothing.
        If Attr IsNot Nothing Then
            Dim C As New Conditions.Condition(Attr)
            ' The + is evaluated before the &, so the number is the count plus one. With two
            ' conditions already present the new one is named "Condition 3".
            C.Name = "Condition " & Attr.Conditions.Count + 1
            Attr.Conditions.Add(C)
        End If
    End Sub

    Private Sub AttrRemove_Click(sender As Object, e As EventArgs) Handles AttrRemove.Click
        DeleteSelected()
        ' Removing attributes changes the fixture's attribute list, so the created list is rebuilt
        ' to match.
        RefreshCreated()
    End Sub

    Private Sub EDelete_Click(sender As Object, e As EventArgs) Handles EDelete.Click
        AttrRemove_Click(sender, e)
    End Sub

    Public Sub RefreshCreated()
        ' With no fixture loaded the list is just emptied.
        If Fixture Is Nothing Then
            CreatedList.Clear()
            Exit Sub
        End If
        ' Each attribute becomes a list item that carries the attribute as Data and may only be
        ' dropped on "#Mode" nodes. It takes the image of its tree node through GetTag.
        InitialiseTemplate(Of Attribute)(Fixture.Attributes, CreatedList, Function(Attr As Attribute) New TemplateListItem(Attr.Name) With {
             .Data = Attr,
             .AuthorisedNodes = "#Mode",
             .Type = "ModeAttribute",
             .ImageKey = Attr.GetTag.ImageKey
             }
        )
    End Sub

    Private Sub CreatedList_VisibleChanged(sender As Object, e As EventArgs) Handles CreatedList.VisibleChanged
        RefreshCreated()
    End Sub

    Private Sub FixtureTree_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FixtureTree.MouseMove
        ' A drag starts only when the left button is held and the pointer has left
        ' dragBoxFromMouseDown. While that rectangle is empty (Nothing) no drag begins. This keeps
        ' a small jitter during a click from starting a drag.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left And dragBoxFromMouseDown <> Nothing And Not dragBoxFromMouseDown.Contains(e.X, e.Y) Then
            If _ContextNode IsNot Nothing Then
                Dim dataObject As New DataObject()
                ' The node is stored under the FixtureNode type and its data under the data's own
                ' type, so drop targets can ask for either.
                dataObject.SetData(GetType(FixtureNode), _ContextNode)
                If _ContextNode.Data IsNot Nothing Then
                    dataObject.SetData(_ContextNode.Data)
                End If
                DoDragDrop(dataObject, DragDropEffects.Copy Or DragDropEffects.Link)
            End If
        End If
    End Sub

    Private Sub MacroAddStepPop_Click(sender As Object, e As EventArgs) Handles MacroAddPalettePop.Click
        If _ContextNode IsNot Nothing Then
            ' The new step is built from the right-clicked macro and added to that macro's Steps.
            _ContextNode.Data.Steps.Add(New MacroStep(_ContextNode.Data))
        End If
    End Sub

    Private Sub MacroRemovePop_Click(sender As Object, e As EventArgs) Handles MacroRemovePop.Click

        DeleteSelected()

    End Sub

    Private Sub ModeOffset_Click(sender As Object, e As EventArgs) Handles ModeOffset.Click
        If _ContextNode IsNot Nothing Then
            ' AutoOffset is applied to the right-clicked mode's attribute collection.
            _ContextNode.Data.Attributes.AutoOffset()
        End If
    End Sub

    Private Sub ModeRemove_Click(sender As Object, e As EventArgs) Handles ModeRemove.Click

        DeleteSelected()

    End Sub

    Private Sub RegTypeMnu_Click(sender As Object, e As EventArgs)
        RegisterFileType("d4", "Diamond 4 Personality")
    End Sub

    Private Sub FixtureTree_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FixtureTree.MouseUp
        Dim Node As FixtureNode = TryCast(FixtureTree.GetNodeAt(New Point(e.X, e.Y)), FixtureNode)

        If Node IsNot Nothing Then
            ' A left button release does nothing here. Only a right click records _ContextNode and
            ' opens a menu, so a node type not listed keeps the previous context node and shows no
            ' menu.
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                Case Windows.Forms.MouseButtons.Right
                    Select Case Node.Type
                        Case "Function"
                            _ContextNode = Node
                            ShowFunctionContext(sender, New Point(e.X, e.Y), Node.Data)
                        Case "History"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                        Case "ModeAttribute"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                        Case "Attribute"
                            _ContextNode = Node
                            AttributeContext.Show(sender, New Point(e.X, e.Y))
                        Case "Macro"
                            _ContextNode = Node
                            MacroContext.Show(sender, New Point(e.X, e.Y))
                        Case "MacroStep"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                        Case "PaletteGroup"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                        Case "Palette"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                        Case "PaletteSet"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                        Case "Mode"
                            _ContextNode = Node
                            ModeContext.Show(sender, New Point(e.X, e.Y))
                        Case "Condition"
                            _ContextNode = Node
                            ' An else condition still becomes the context node, but no condition
                            ' menu opens for it.
                            If Not _ContextNode.Data.IsElseCondition Then
                                ConditionContext.Show(sender, New Point(e.X, e.Y))
                            End If
                        Case "Cell"
                            _ContextNode = Node
                            CellContext.Show(sender, New Point(e.X, e.Y))
                        Case "AttributeLink"
                            _ContextNode = Node
                            GenericContext.Show(sender, New Point(e.X, e.Y))
                    End Select

            End Select
        End If
    End Sub
    Private Sub ShowFunctionContext(ByVal sender As Object, ByVal Position As Point, ByVal Func As Weltezo.Personality.Function)

        'find the range of the function
        Dim st As Integer
        Dim ed As Integer
        Try
            ' The function's range sets the 0%, 50% and 100% levels compared below. If reading it
            ' throws, the warning is logged and 0 to 100 is used.
            st = Func.RangeStart
            ed = Func.RangeEnd
        Catch ex As Exception
            ExceptionHandling.ExceptionManager.LogException(ex, Diagnostics.TraceEventType.Warning)
            st = 0
            ed = 100
        End Try

        'Untick everything so as not to confuse the menu items
        FCLocate.Checked = False
        FRCLocate_0.Checked = False
        FRCLocate_50.Checked = False
        FRCLocate_100.Checked = False
        FRCLocate_Other.Checked = False

        FCPowerOn.Checked = False
        FRCPowerOn_0.Checked = False
        FRCPowerOn_50.Checked = False
        FRCPowerOn_100.Checked = False
        FRCPowerOn_Other.Checked = False

        FCHighlight.Checked = False
        FRCHighlight_0.Checked = False
        FRCHighlight_50.Checked = False
        FRCHighlight_100.Checked = False
        FRCHighlight_Other.Checked = False

        FCLowlight.Checked = False
        FRCLowlight_0.Checked = False
        FRCLowlight_50.Checked = False
        FRCLowlight_100.Checked = False
        FRCLowlight_Other.Checked = False

        FCClear.Checked = False
        FRCClear_0.Checked = False
        FRCClear_50.Checked = False
        FRCClear_100.Checked = False
        FRCClear_Other.Checked = False
        FRCClear_Remove.Checked = False

        'now tick them
        If Func.Id = CType(Func.Parent, Attribute).Locate Then
            FCLocate.Checked = True
            Select Case CType(Func.Parent, Attribute).LocateAt
                Case Is = st : FRCLocate_0.Checked = True
                Case Is = st + ((ed - st) \ 2) : FRCLocate_50.Checked = True
                Case Is = ed : FRCLocate_100.Checked = True
                Case Else : FRCLocate_Other.Checked = True
            End Select
        End If

        If Func.Id = CType(Func.Parent, Attribute).PowerOn Then
            FCPowerOn.Checked = True
            Select Case CType(Func.Parent, Attribute).PowerOnAt
                Case Is = st : FRCPowerOn_0.Checked = True
                Case Is = st + ((ed - st) \ 2) : FRCPowerOn_50.Checked = True
                Case Is = ed : FRCPowerOn_100.Checked = True
                Case Else : FRCPowerOn_Other.Checked = True
            End Select
        End If

        If Func.Id = CType(Func.Parent, Attribute).Highlight Then
            FCHighlight.Checked = True
            Select Case CType(Func.Parent, Attribute).HighlightAt
                Case Is = st : FRCHighlight_0.Checked = True
                Case Is = st + ((ed - st) \ 2) : FRCHighlight_50.Checked = True
                Case Is = ed : FRCHighlight_100.Checked = True
                Case Else : FRCHighlight_Other.Checked = True
            End Select
        End If

        If Func.Id = CType(Func.Parent, Attribute).Lowlight Then
            FCLowlight.Checked = True
            Select Case CType(Func.Parent, Attribute).LowlightAt
                Case Is = st : FRCLowlight_0.Checked = True
                Case Is = st + ((ed - st) \ 2) : FRCLowlight_50.Checked = True
                Case Is = ed : FRCLowlight_100.Checked = True
                Case Else : FRCLowlight_Other.Checked = True
            End Select
        End If

        If Func.Id = CType(Func.Parent, Attribute).Clear Then
            FCClear.Checked = True
            Select Case CType(Func.Parent, Attribute).ClearAt
                Case Is = st : FRCClear_0.Checked = True
                Case Is = st + ((ed - st) \ 2) : FRCClear_50.Checked = True
                Case Is = ed : FRCClear_100.Checked = True
                Case Else : FRCClear_Other.Checked = True
            End Select
        End If

        ' Percentage-display functions get the plain menu; the rest get the range menu with its
        ' level submenus.
        If Func.Display.Type = DisplayTextFormat.Percentage Then
            FunctionContext.Show(sender, Position)
        Else
            FunctionRangeContext.Show(sender, Position)
        End If

    End Sub

    'Give the right-clicked function a role of its attribute; a ticked item takes the role away
    Private Sub FCRole_Click(sender As Object, e As EventArgs) Handles FCLocate.Click, FCPowerOn.Click, FCHighlight.Click, FCLowlight.Click, FCClear.Click, _
                                                                       FRCLocate.Click, FRCPower.Click, FRCHighlight.Click, FRCLowlight.Click, FRCClear.Click
        ' The role comes from the clicked item's text with its spaces removed, parsed as a
        ' LocateShow name; "Power On", for example, becomes PowerOn. A ticked item sets the role's
        ' function to "None", and an unticked one gives the role this function's id.
        Dim Role As New InfoDisplay.LocateDisplay(_ContextNode.Data.Parent, [Enum].Parse(GetType(InfoDisplay.LocateShow), sender.Text.Replace(" ", "")))
        If sender.Checked Then
            Role.LocateFunction = "None"
        Else
            Role.LocateFunctionID = _ContextNode.Data.Id
        End If
        ' RefreshLocate runs after every change, so the displayed roles follow the new assignment.
        RefreshLocate()
    End Sub

    'Give the right-clicked function a role at a level of its range, the levels ShowFunctionContext ticks
    Private Sub FRCLevel_Click(sender As Object, e As EventArgs) Handles FRCLocate_0.Click, FRCLocate_50.Click, FRCLocate_100.Click, FRCLocate_Other.Click, _
                                                                         FRCPowerOn_0.Click, FRCPowerOn_50.Click, FRCPowerOn_100.Click, FRCPowerOn_Other.Click, _
                                                                         FRCHighlight_0.Click, FRCHighlight_50.Click, FRCHighlight_100.Click, FRCHighlight_Other.Click, FRCHighlight_Remove.Click, _
                                                                         FRCLowlight_0.Click, FRCLowlight_50.Click, FRCLowlight_100.Click, FRCLowlight_Other.Click, FRCLowlight_Remove.Click, _
                                                                         FRCClear_0.Click, FRCClear_50.Click, FRCClear_100.Click, FRCClear_Other.Click, FRCClear_Remove.Click
        Dim Func As Weltezo.Personality.Function = _ContextNode.Data
        ' Here the role name is taken from the parent item's text and the level from the clicked
        ' item's own text.
        Dim Role As New InfoDisplay.LocateDisplay(Func.Parent, [Enum].Parse(GetType(InfoDisplay.LocateShow), sender.Parent.Text.Replace(" ", "")))
        Dim st As Integer = Func.RangeStart
        Dim ed As Integer = Func.RangeEnd
        Select Case sender.Text
            ' The levels match the values ShowFunctionContext compares against, so reopening the
            ' menu ticks the item just chosen. "Other" opens DMXValueDlg at the cursor, limited to
            ' the range and seeded with the current value.
            Case "0%" : Role.LocateValue = st
            Case "50%" : Role.LocateValue = st + ((ed - st) \ 2)
            Case "100%" : Role.LocateValue = ed
            Case "Other" : Role.LocateValue = New DMXValueDlg(sender.Parent.Text, st, ed, Cursor.Position).SetValue(Role.LocateValue)
            Case "Remove" : Role.LocateFunction = "None"
        End Select
        ' "Remove" has already cleared the role, so only the other choices assign the function's
        ' id.
        If sender.Text <> "Remove" Then Role.LocateFunctionID = Func.Id
        RefreshLocate()
    End Sub

    'Tidy up on close
    Private Sub PersWiz_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        ' While debugging, closing has to stop the debugger first; declining the prompt cancels
        ' the close at once.
        If PersonalityDebug.Debugging Then
            If MsgBox("Do you want to stop debugging?    ", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Personality Builder") = MsgBoxResult.Yes Then
                PersonalityDebug.DStop()
            Else
                e.Cancel = True
                Return
            End If
        End If

        ' A false result from CheckSave cancels the close. SaveConfig runs either way.
        e.Cancel = Not CheckSave()
        SaveConfig()
    End Sub
    Private Sub Fixture_FixtureName_Changed(sender As Object, NewName As EventArgs) Handles Fixture.FixtureNameChanged

        SetWindowTitle()

    End Sub

    Private Sub SetWindowTitle()

        If Fixture IsNot Nothing Then
            ' The title reads as company, name, " *" when unsaved, " (Read Only)" when the file
            ' exists with the read-only attribute, then " - Personality Builder".
            Dim Title As String = Fixture.Company & " " & Fixture.Name
            If Fixture.IsDirty Then Title &= " *"
            If System.IO.File.Exists(Fixture.FileName) AndAlso (System.IO.File.GetAttributes(Fixture.FileName) And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then Title &= " (Read Only)"
            ' The EndsWith check runs before the product suffix is added, so it sees the read-only
            ' suffix only when it was just appended.
            ClrReadOnlyFlag.Enabled = Title.EndsWith(" (Read Only)")
            Title &= " - Personality Builder"
            Me.Text = Title
        Else
            Me.Text = "Personality Builder"
        End If

    End Sub

    Private Sub R20BatchConvrtMnu_Click(sender As Object, e As EventArgs) Handles R20BatchConvrtMnu.Click
        Dim analyser As New R20Analyser

        analyser.ShowDialog()
    End Sub

    Private Sub HelpMnu_Click(sender As Object, e As EventArgs) Handles HelpMnu.Click
        ' The help file name is relative, so it is looked up against the current directory.
        Help.ShowHelp(Me, "Personality Creator Help.chm")
    End Sub

    Private Sub AboutMnu_Click(sender As Object, e As EventArgs) Handles AboutMnu.Click
        Dim About As New AboutFrm
        About.ShowDialog()
    End Sub

    Private Sub WMPage_ValueChanged(sender As Object, e As EventArgs) Handles WMPage.ValueChanged
        ' Both wheel mappings are reloaded for the newly chosen page.
        LoadWheelMapping()
        LoadPearlWheelMapping()
    End Sub

    Private Sub Fixture_Changed() Handles Fixture.Changed
        ' Changes raised while a fixture is loading are not snapshotted, so a load does not fill
        ' the undo stack.
        If Fixture IsNot Nothing AndAlso Not Fixture.IsLoading Then
            AddToUndoStack()
            SetWindowTitle()
        End If

    End Sub
    Private Sub Fixture_Clean(sender As Object, e As PropertyChangedEventArgs) Handles Fixture.Clean
        ' Only a Clean event with no property arguments updates the title.
        If e Is Nothing Then
            SetWindowTitle()
        End If
    End Sub

    Public Sub AddToUndoStack()
        ' Index 0 is always the newest snapshot, which is the fixture as it now is. Ten snapshots
        ' are kept, and a new edit discards anything that could be redone.
        UndoStack.Insert(0, New Fixture(Fixture))
        If UndoStack.Count > 10 Then UndoStack.RemoveAt(10)
        RedoStack.Clear()
        ERedo.Enabled = False
        ' Undo needs at least two snapshots, because the newest one is the current state. After a
        ' load and one edit there are two, and undo is enabled.
        EUndo.Enabled = EUndo.Visible AndAlso UndoStack.Count > 1
    End Sub

    ''' <summary>
    ''' Undo: the newest snapshot (the fixture as it is) goes to the redo stack, and a copy of the
    ''' one before it becomes the fixture.
    ''' </summary>
    Private Sub EUndo_Click(sender As Object, e As EventArgs) Handles EUndo.Click
        If UndoStack.Count < 2 Then Return
        RedoStack.Insert(0, UndoStack(0))
        UndoStack.RemoveAt(0)
        ' The undo stack never drops below one entry, so UndoStack(0) always exists here.
        RestoreSnapshot(UndoStack(0))
    End Sub

    ''' <summary>
    ''' Redo: the newest redo snapshot goes back on the undo stack and a copy of it becomes the
    ''' fixture.
    ''' </summary>
    Private Sub ERedo_Click(sender As Object, e As EventArgs) Handles ERedo.Click
        If RedoStack.Count = 0 Then Return
        UndoStack.Insert(0, RedoStack(0))
        RedoStack.RemoveAt(0)
        RestoreSnapshot(UndoStack(0))
    End Sub

    Private Sub RestoreSnapshot(Snapshot As Fixture)
        ' The fixture becomes a copy, so later edits do not alter the snapshot kept on the stack.
        Fixture = New Fixture(Snapshot)
        ' The selection refers to data items of the replaced fixture, so it is cleared before the
        ' tree is rebuilt from the copy.
        FTClearSelected()
        UpdateWheelMappings()
        LoadFixtureTree()
        RefreshCreated()
        SetWindowTitle()
        EUndo.Enabled = EUndo.Visible AndAlso UndoStack.Count > 1
        ERedo.Enabled = ERedo.Visible AndAlso RedoStack.Count > 0
    End Sub

    ''' <summary>
    ''' The tree items the Edit and context menus' Copy and Cut keep for Paste.
    ''' </summary>
    Private _TreeClipboard As New List(Of Object)

    ''' <summary>
    ''' The text box that has the focus, or Nothing; the Edit menu's Cut, Copy and Paste act on its
    ''' text, since their shortcuts take Ctrl+X, C and V from it.
    ''' </summary>
    Private Function FocusedTextBox() As TextBoxBase
        Dim Focused As Control = ActiveControl
        ' Nested containers such as split panels and user controls report their own active
        ' control, so the chain is followed down to the innermost one.
        While TypeOf Focused Is ContainerControl AndAlso DirectCast(Focused, ContainerControl).ActiveControl IsNot Nothing
            Focused = DirectCast(Focused, ContainerControl).ActiveControl
        End While
        Return TryCast(Focused, TextBoxBase)
    End Function

    Private Sub ECopy_Click(sender As Object, e As EventArgs) Handles ECopy.Click, FCCopy.Click, FRCCopy.Click
        ' Only the Edit menu's Copy falls back to a text box; the context menus' Copy always takes
        ' the tree selection.
        If sender Is ECopy AndAlso FocusedTextBox() IsNot Nothing Then
            FocusedTextBox().Copy()
        Else
            ' The clipboard is a new list, so later changes to the selection do not change what
            ' Paste adds.
            _TreeClipboard = New List(Of Object)(_FixtureTreeSelected)
        End If
    End Sub

    Private Sub ECut_Click(sender As Object, e As EventArgs) Handles ECut.Click, FCCut.Click, FRCCut.Click
        If sender Is ECut AndAlso FocusedTextBox() IsNot Nothing Then
            FocusedTextBox().Cut()
        Else
            ' The items are kept before deletion, so Paste can add them again afterwards.
            _TreeClipboard = New List(Of Object)(_FixtureTreeSelected)
            DeleteSelected()
            RefreshCreated()
        End If
    End Sub

    ''' <summary>
    ''' Adds copies of the kept items under the selected node (Edit menu) or the right-clicked one
    ''' (context menus); on a function they go to its attribute or condition.
    ''' </summary>
    Private Sub EPaste_Click(sender As Object, e As EventArgs) Handles EPaste.Click, AttrPaste.Click, CCPaste.Click, FCPaste.Click, FRCPaste.Click
        If sender Is EPaste AndAlso FocusedTextBox() IsNot Nothing Then
            FocusedTextBox().Paste()
            Return
        End If
        ' The Edit menu pastes under the tree's selected node, and the context menus under the
        ' right-clicked one.
        Dim Target As FixtureNode = If(sender Is EPaste, TryCast(FixtureTree.SelectedNode, FixtureNode), _ContextNode)
        ' A function cannot hold pasted items, so its parent node (an attribute or condition)
        ' receives them.
        If Target IsNot Nothing AndAlso Target.Type = "Function" Then Target = Target.Parent
        For Each Item In _TreeClipboard
            ' Each kept item goes through AddToTree, the same path used when a mode item is added
            ' from the list.
            AddToTree(Target, Item)
        Next
    End Sub

    Private Sub CheckOut(sender As Object, e As EventArgs) Handles VSSCheckOutIn.Click
        ToggleCheckOut()
    End Sub
    Private Sub ToggleCheckOut()


    End Sub

    Private Sub VSSAddLabel_Click(sender As Object, e As EventArgs) Handles VSSAddLabel.Click

    End Sub

    Private Sub VSSUndo_Click(sender As Object, e As EventArgs) Handles VSSUndo.Click

    End Sub
End Class
