' Drag-and-drop support for the form's fixture tree. PreDrag records the item under the mouse and
' a small box around the press point, and StartDrag begins a copy drag once the mouse leaves that
' box, so PreDrag must run before StartDrag for a drag to begin. FixtureTree_DragOver uses the
' TryGetDragData overloads to read the payload back by exact type. It then decides whether the
' node under the cursor accepts the payload, highlighting that node meanwhile. AddToTree copies a
' dropped object into the fixture model below a target node.
Imports System.ComponentModel
Imports Personality_Builder.TreeViewMS
Imports System.IO
Imports System.Xml.XPath
Imports System.Runtime.InteropServices
Imports Weltezo.Personality
Imports System.Text.RegularExpressions
Imports System.Linq
Imports Weltezo.Personality.Builder.Helpers
Imports System.Collections.Generic
Imports Weltezo.General.ExceptionHandling
Imports Weltezo.Personality.FixtureResources

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed as the owning fixture when palette groups from a dropped palette table are copied.
    ''' </summary>
    Private WithEvents Fixture As Weltezo.Personality.Fixture

    ''' <summary>
    ''' Dispatches on the runtime type name of Item and, in most branches, builds a new model object
    ''' from the dropped one using the node's Data as parent before adding it to the matching
    ''' collection. Item and CurrentNode.Data are used late-bound, so each branch relies on the cast
    ''' or member access fitting that type.
    ''' </summary>
    Private Sub AddToTree(ByVal CurrentNode As FixtureNode, ByVal Item As Object)

        Dim currListItemExpanded As TemplateListItem = Nothing
        Dim currImageIndex As Integer = 0

        If CurrentNode Is Nothing Then Return
        ' The same node-type/item-type check as in DragOver, so a drop that skipped DragOver is
        ' still refused for disallowed pairs.
        If DragDropHelper.AuthoriseNodeDrop(CurrentNode.Type, Item.GetType().Name) = False Then Return

        Select Case Item.GetType().Name
            Case "Attribute"
                If CurrentNode.Type = "AttributeRoot" Then
                    ' Add new attribute to specified fixture
                    Dim newAttribute = New Attribute(DirectCast(CurrentNode.Data, Fixture), DirectCast(Item, Attribute))
                    ' The copied attribute's id is checked against its new siblings so the helper
                    ' can hand back the id to use among them.
                    newAttribute.Id = PersonalityHelper.AllocateAttributeId(CurrentNode.Children, newAttribute.Id)
                    CurrentNode.Children.Add(newAttribute)
                    CurrentNode.Expand()

                    ' Add to the DMX template list
                    currListItemExpanded = New TemplateListItem(Item.Name)
                    currListItemExpanded.Data = newAttribute
                    currListItemExpanded.AuthorisedNodes = "#Mode"
                    currListItemExpanded.Type = "ModeAttribute"
                    currListItemExpanded.ImageIndex = currImageIndex

                    CreatedList.Items.Add(currListItemExpanded)
                ElseIf TypeOf CurrentNode.Data Is Mode Then
                    Dim currentMode = DirectCast(CurrentNode.Data, Mode)

                    Dim attList As ComponentModel.BindingList(Of ModeAttribute)
                    ' Holding any modifier key, or dropping on a CellMaster node, sends the
                    ' attribute to the mode's CellMaster list instead of its ordinary attribute
                    ' list.
                    If CurrentNode.Type = "CellMaster" OrElse ModifierKeys <> 0 Then
                        attList = currentMode.CellMaster
                    Else
                        attList = currentMode.Attributes
                    End If

                    ' An attribute whose id is already in the chosen list is ignored, so dropping
                    ' it twice on the same list adds nothing.
                    If attList.LookupId(Item.Id) Is Nothing Then

                        Dim modattr As New ModeAttribute(currentMode, DirectCast(Item, Attribute))
                        ' The offset string lists one channel per resolution step, starting at the
                        ' first free offset of the chosen list; for example, a first free offset
                        ' of 3 and a Resolution value of 2 give "3,4".
                        modattr.ChannelOffset = String.Join(",", Enumerable.Range(currentMode.GetFirstFreeChannelOffset(attList Is currentMode.CellMaster), CType(modattr.Resolution, Int32)))
                        attList.Add(modattr)
                        CurrentNode.Expand()
                    End If
                End If


            Case "Function"
                Select Case CurrentNode.Type
                    Case "Attribute", "Condition"

                        Dim currentCondition As Conditions.Condition = Nothing
                        Dim attr As Attribute

                        If CurrentNode.Type = "Condition" Then
                            currentCondition = DirectCast(CurrentNode.Data, Conditions.Condition)
                            attr = DirectCast(currentCondition.Parent, Attribute)
                        Else
                            attr = DirectCast(CurrentNode.Data, Attribute)
                        End If

                        ' With Alt held, the function is not copied; instead a condition test on
                        ' it is added to a condition (created and named after the function if the
                        ' drop was on the attribute itself).
                        If ModifierKeys = Keys.Alt Then
                            If currentCondition Is Nothing Then
                                currentCondition = New Conditions.Condition(attr)
                                attr.Conditions.Add(currentCondition)
                                currentCondition.Name = DirectCast(Item, [Function]).Name
                            End If

                            ' Builds "'P'==7" for a function with ID 7 whose parent ID is P; a
                            ' second Alt-drop on the same condition gives "'P'==7||'P'==9".
                            Dim tmp As String = String.Format("'{0}'=={1}", Item.Parent.ID, Item.ID)
                            If String.IsNullOrEmpty(currentCondition.If) Then
                                currentCondition.If = tmp
                            Else
                                currentCondition.If &= "||" & tmp
                            End If
                        Else
                            ' The larger of DMXStart and DMXEnd decides the resolution, so
                            ' reversed ranges are handled.
                            Dim maxValue As Integer = Item.DMXEnd

                            If Item.DMXStart > maxValue Then
                                maxValue = Item.DMXStart
                            End If

                            ' 2^(8*MaxResolution)-1 is the top value of the current resolution
                            ' taken as a byte count. For example, a function ending at 65535 on an
                            ' attribute whose top is 255 switches it to Bits16. Values other than
                            ' the three listed leave it unchanged.
                            If maxValue <> Math.Pow(2, 8 * attr.MaxResolution) - 1 Then

                                Select Case maxValue

                                    Case 255
                                        attr.MaxResolution = ResolutionValues.Bits8
                                    Case 65535
                                        attr.MaxResolution = ResolutionValues.Bits16
                                    Case 16777215
                                        attr.MaxResolution = ResolutionValues.Bits24
                                End Select
                            End If

                            Dim newFunction As New [Function](attr, DirectCast(Item, [Function]))
                            ' The copied function's id is made unique within the attribute before
                            ' it is added.
                            newFunction.Id = attr.GetUniqueFunctionId(newFunction.Id)
                            attr.Functions.Add(newFunction)

                            ' Only reached when the drop was on a Condition node without Alt, so
                            ' the new function also joins that condition.
                            If currentCondition IsNot Nothing Then
                                currentCondition.Add(newFunction)
                            End If

                            CurrentNode.Expand()

                            ' Refreshes the values grid because the attribute's functions and
                            ' possibly its resolution changed.
                            InfoDisplay.LoadDMXValues(ValuesGrd, attr)
                        End If
                    Case "PaletteGroup"
                        ' Add function to palette group
                        Dim palGrp As PaletteGroup = DirectCast(CurrentNode.Data, PaletteGroup)
                        ' A new palette built from the function is added to the group; the meaning
                        ' of -1 is left to the Palette constructor.
                        Dim newPalette = New Palette(palGrp, DirectCast(Item, [Function]), -1)
                        palGrp.Add(newPalette)

                    Case "Palette"
                        Dim targetPalette As Palette = DirectCast(CurrentNode.Data, Palette)
                        targetPalette.AddFunction(DirectCast(Item, [Function]))

                    Case "MacrosRoot"
                        Dim newMacro As Macro

                        Dim fix As Fixture = CType(CurrentNode.Data, Fixture)

                        ' The macro is generated from the function by Macro.BuildMacro rather than
                        ' copied.
                        newMacro = Macro.BuildMacro(fix, CType(Item, [Function]))
                        fix.Macros.Add(newMacro)

                End Select

            Case "History"
                Dim fix As Fixture = DirectCast(CurrentNode.Data, Fixture)
                Dim newHistory = New History(fix, DirectCast(Item, History))
                ' The copied history entry is stamped with the current version before being
                ' stored.
                newHistory.SetCurrentVersion()
                fix.History.Add(newHistory)

                ' expand node
                CurrentNode.Expand()
            Case "Mode"
                Dim fix As Fixture = DirectCast(CurrentNode.Data, Fixture)
                Dim newmode = New Mode(fix, DirectCast(Item, Mode))
                fix.Modes.Add(newmode)

                ' expand node
                CurrentNode.Expand()

            Case "Condition"

                Dim newCon As New Conditions.Condition(DirectCast(CurrentNode.Data, FixtureElement), DirectCast(Item, Conditions.Condition))
                CurrentNode.Data.Conditions.Add(newCon)
            Case "Macro"

                Dim fix As Fixture = DirectCast(CurrentNode.Data, Fixture)
                Dim newMacro = New Macro(DirectCast(CurrentNode.Data, Fixture), DirectCast(Item, Macro))
                fix.Macros.Add(newMacro)
            Case "MacroStep"
                Dim currmac As Macro = DirectCast(CurrentNode.Data, Macro)
                Dim newMacStep = New MacroStep(DirectCast(CurrentNode.Data, Macro), DirectCast(Item, MacroStep))
                currmac.Steps.Add(newMacStep)

            Case "Palette"
                Dim newPal As Palette = CType(Item, Palette)
                ' Unlike the other branches, the dropped Palette object itself is added, not a new
                ' copy.
                CurrentNode.Data.SetControl.Add(newPal)

            Case "PaletteTable"
                ' Every palette group of the dropped table is copied with the form's Fixture as
                ' owner, then added to the target's palettes.
                For Each palGrp As PaletteGroup In Item.Palettes
                    Dim newPalGrp As New PaletteGroup(palGrp, Fixture)
                    CurrentNode.Data.Palettes.Add(newPalGrp)
                Next

            Case "SwatchResourceBinding"
                ' Only the file reference of the swatch binding is taken over.
                CurrentNode.Data.SwatchImage.File = DirectCast(Item, SwatchResourceBinding).File

        End Select

    End Sub


    ''' <summary>
    ''' Reads data stored under the type's full name and accepts it only when its runtime type is
    ''' exactly dataType, not a subclass. With GetFirst and a list payload, the first element is
    ''' returned. An empty list, or a null first element, yields False with result set to Nothing.
    ''' </summary>
    Private Function TryGetDragData(ByVal data As IDataObject, ByVal dataType As Type, ByRef result As Object, Optional ByVal GetFirst As Boolean = False) As Boolean
        If dataType IsNot Nothing AndAlso data.GetDataPresent(dataType.FullName) Then
            Dim retrData As Object = data.GetData(dataType.FullName)

            If retrData IsNot Nothing AndAlso retrData.[GetType]() = dataType Then
                If GetFirst AndAlso TypeOf retrData Is IList Then
                    If retrData.Count > 0 Then
                        result = retrData.Item(0)
                        Return result IsNot Nothing
                    End If
                Else
                    result = retrData
                    Return True
                End If
            End If
        End If

        result = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Typed wrapper that asks for the exact type T and casts the payload back; result keeps its
    ''' prior value when nothing is found.
    ''' </summary>
    Private Function TryGetDragData(Of T)(ByVal data As IDataObject, ByRef result As T) As Boolean
        Dim dataType As Type = GetType(T)

        Dim tmp As Object = result

        If TryGetDragData(data, dataType, tmp) Then
            result = CType(tmp, T)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets Copy or None as the drop effect for the node under the cursor, highlighting that node
    ''' in light grey while remembering its original colour.
    ''' </summary>
    Private Sub FixtureTree_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FixtureTree.DragOver

        Dim result As Boolean = False

        Try
            ' Drag coordinates are in screen space, so they are converted to tree client
            ' coordinates before hit-testing.
            Dim node As FixtureNode = TryCast(FixtureTree.GetNodeAt(FixtureTree.PointToClient(New Point(e.X, e.Y))), FixtureNode)

            If node IsNot Nothing Then

                If _TreeDragOverNode IsNot node Then

                    ' The previously highlighted node gets its saved colour back before the new
                    ' node's own colour is saved and replaced.
                    If _TreeDragOverNode IsNot Nothing Then _TreeDragOverNode.BackColor = _TreeDragOverColor

                    _TreeDragOverColor = node.BackColor
                    node.BackColor = Color.LightGray
                    _TreeDragOverNode = node
                End If

                Dim item As Object = Nothing

                ' Checked in order. First comes a list-view selection (judged by the Data type of
                ' its first item), then a list of objects (judged by the type of its first
                ' element), then dropped files or file contents, which are both treated as
                ' "FileDrop".
                If TryGetDragData(e.Data, GetType(ListView.SelectedListViewItemCollection), item, True) Then
                    ' multiple selected templatelistitems
                    result = DragDropHelper.AuthoriseNodeDrop(node.Type, item.Data.GetType().Name)
                ElseIf TryGetDragData(e.Data, GetType(List(Of Object)), item, True) Then
                    ' multiple selected values
                    result = DragDropHelper.AuthoriseNodeDrop(node.Type, item.GetType().Name)
                ElseIf e.Data.GetDataPresent(DataFormats.FileDrop, True) Then
                    ' multiple selected files
                    result = DragDropHelper.AuthoriseNodeDrop(node.Type, "FileDrop")
                ElseIf e.Data.GetDataPresent("FileContents") Then
                    'if we drop an attribut from the builder

                    result = DragDropHelper.AuthoriseNodeDrop(node.Type, "FileDrop")

                End If

                ' A function can arrive directly or as the Data of a dragged fixture node; either
                ' way it may override the result computed above.
                Dim _function As [Function] = Nothing

                If Not TryGetDragData(e.Data, _function) Then

                    If TryGetDragData(e.Data, GetType(FixtureNode), item) Then

                        _function = TryCast(item.Data, [Function])
                    End If
                End If

                If _function IsNot Nothing Then
                    ' only allow drop on same attribute

                    If ModifierKeys = Keys.Alt And (node.Type = "Attribute" Or node.Type = "Condition") Then result = True

                    ' A function is accepted on an attribute, condition or function node only when
                    ' it belongs to the same attribute or has no parent.
                    Select Case node.Type
                        Case "Attribute"
                            If _function.Parent Is node.Data OrElse _function.Parent Is Nothing Then

                                result = True
                            End If
                        Case "Condition"
                            If _function.Parent Is node.Data.Parent OrElse _function.Parent Is Nothing Then
                                result = True
                            End If
                        Case "Function"
                            If _function.Parent Is node.Data.Parent OrElse _function.Parent Is Nothing Then
                                result = True
                            End If
                    End Select
                End If

                ' enable drop on mode icon
                If TryGetDragData(e.Data, GetType(Mode), item) Then
                    ' A dragged mode is always accepted on Cells and Mode nodes, whatever the
                    ' checks above decided.
                    If node.Type = "Cells" OrElse node.Type = "Mode" Then
                        result = True
                    End If
                End If
            End If

        Catch
            ' do nothing - can throw an exception when zoomed in too much
            result = False
        End Try

        ' Apply the appropriate drag drop effects.
        If result Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' to be used by listviews and treeviews
    ''' </summary>
    Private Sub StartDrag(ByVal Control As Object, ByVal e As MouseEventArgs)

        ' Control is used late-bound, so it must expose Items and SelectedItems at run time.
        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then

            ' Determine whether the user has moved the mouse by a reasonable amount.

            If ((dragBoxFromMouseDown <> Rectangle.Empty) _
                        And (Not dragBoxFromMouseDown.Contains(e.X, e.Y))) Then

                ' Guards against a stale index from PreDrag after the list has shrunk.
                If indexOfItemUnderMouseToDrag < Control.Items.Count Then

                    Dim storedSelected As New List(Of Object)
                    Dim data As New DataObject

                    ' The selection is stored under its own type name, which DragOver reads with
                    ' GetFirst to judge the first item.
                    data.SetData(Control.SelectedItems)
                    ' Every entry in SelectedItems is cast to TemplateListItem, so the control
                    ' must hold only that item type.
                    For Each item As TemplateListItem In Control.SelectedItems
                        If item IsNot Nothing AndAlso item.Data IsNot Nothing Then

                            If TypeOf item.Data Is Attribute Then
                                'this triggers the attribute preview
                                storedSelected.Add(New Attribute(Nothing, DirectCast(item.Data, Attribute)))

                            Else
                                ' Non-attribute data is passed as the same object, not a copy.
                                storedSelected.Add(item.Data)
                            End If

                        End If
                    Next

                    If storedSelected.Count > 0 Then
                        ' Stored under the List(Of Object) type name; DragOver only reaches this
                        ' entry when no selection collection was matched first.
                        data.SetData(storedSelected)
                    End If

                    ' Blocks until the drop completes or is cancelled.
                    DoDragDrop(data, DragDropEffects.Copy)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' to be used by listviews and treeviews
    ''' </summary>
    Private Sub PreDrag(ByVal Control As Object, ByVal e As MouseEventArgs)

        ' Remembers the index of the item under the mouse for StartDrag's bounds check.
        If Control.GetItemAt(e.X, e.Y) IsNot Nothing Then
            indexOfItemUnderMouseToDrag = Control.GetItemAt(e.X, e.Y).Index

            ' if mouse is down on any item, treat as a possible drag. 
            ' The item will be selected when the mouse is moved 
            ' by an amount of SystemInformation.DragSize. 
            ' The position the mouse must move to in order for the drag
            ' to start is stored in dragBoxFromMouseDown.

            ' Remember the point where the mouse down occurred. The
            ' DragSize indicates the size that the mouse can move 
            ' before a drag event should be started.                

            Dim dragSize As Size = SystemInformation.DragSize
            ' The box is centred on the press point; with a DragSize of 4x4 at (100,50) it spans
            ' from (98,48) with size 4x4, and StartDrag starts a drag once the mouse leaves it.
            dragBoxFromMouseDown = New Rectangle(New Point(e.X - (dragSize.Width / 2), e.Y - (dragSize.Height / 2)), dragSize)
        Else
            ' Reset the rectangle if the mouse is not over an item in the ListBox.
            dragBoxFromMouseDown = Rectangle.Empty
        End If
    End Sub


End Class
