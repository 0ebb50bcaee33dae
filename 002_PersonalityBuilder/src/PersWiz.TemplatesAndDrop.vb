' Turns the default template set into draggable list items and applies drops onto the fixture
' tree. Each list item wraps a personality object and records in AuthorisedNodes which tree node
' kinds may receive it. Colour functions get their own swatch image. The tree drop handler checks
' the drop in a fixed order: rearranges handled by DragDropHelper, then list selections, then
' plain object lists, then modes, then dragged tree nodes, which are reordered, re-parented or
' copied.
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Extensions
Imports Weltezo.Personality.Builder.Listing
Imports Weltezo.Personality.Listing
Imports Weltezo.Personality.FixtureElementExtensions
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality.Builder.UI
Imports Weltezo.Personality.Events
Imports Weltezo.Personality.Builder.Events.Controls
Imports Weltezo.Personality.Builder.Events.Fixtures
Imports Weltezo.Personality.Builder.Events.FixtureLists

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Methods & functions - Tree initial setup & listings"

    ''' <summary>
    ''' Items are authorised only for "#Attribute" nodes. When GetColor returns a value, a 16x16
    ''' bitmap is filled from pixel 2 to pixel 13 on each axis, giving a 12x12 swatch inside a
    ''' 2-pixel ring of untouched pixels.
    ''' </summary>
    Public Function ColourFunctionTemplate(ColourFunc As [Function]) As TemplateListItem
        'Colours are special, and need special treatment. They will still show the coloured swatch if their clolour has been defined.

        Dim Colour As Color?
        Dim ColourImage As Bitmap

        ColourFunctionTemplate = New TemplateListItem(ColourFunc.PBName)
        ColourFunctionTemplate.Data = ColourFunc
        ColourFunctionTemplate.AuthorisedNodes = "#Attribute"
        ColourFunctionTemplate.Type = "Function"


        Colour = ColourFunc.GetColor()
        If Colour IsNot Nothing Then
            ColourImage = New Bitmap(16, 16)

            For ix = 2 To ColourImage.Width - 3
                For iy = 2 To ColourImage.Height - 3
                    ColourImage.SetPixel(ix, iy, Colour.Value)
                Next
            Next
            ' Each call appends a fresh image to FixtureImages and keeps the returned index, so
            ' two colour functions with the same colour still get two images.
            ColourFunctionTemplate.ImageIndex = Me.FixtureImages.Images.Add(ColourImage, Color.Transparent)
        Else
            ' Without a defined colour, the item uses the shared "Function" image like the other
            ' function lists.
            ColourFunctionTemplate.ImageKey = "Function"
        End If

    End Function

    ''' <summary>
    ''' Fills each template list from D4Templates.DefaultTemplates through InitialiseTemplate,
    ''' passing a factory that wraps each object in a TemplateListItem with its drop targets, type
    ''' tag and image.
    ''' </summary>
    Private Sub InitialiseTemplates()
        Dim Templates As D4Templates = D4Templates.DefaultTemplates

        Me.InitialiseTemplate(Of Weltezo.Personality.Attribute)(Templates.Attributes, AttributeList, Function(Attrib As Weltezo.Personality.Attribute) New TemplateListItem(Attrib.Name) With {.Data = Attrib, .AuthorisedNodes = "#AttributeRoot", .Type = "Attribute", .ToolTipText = Attrib.Description, .ImageKey = Attrib.Group})

        ' One factory is shared by every function list except the colour list, so those items all
        ' use the generic "Function" image.
        Dim Template As Func(Of [Function], TemplateListItem) = Function(Func As [Function]) New TemplateListItem(Func.PBName) With {.Data = Func, .AuthorisedNodes = "#Attribute", .Type = "Function", .ImageKey = "Function"}
        InitialiseTemplate(Of [Function])(Templates.IFunctions, ILst, Template)
        InitialiseTemplate(Of [Function])(Templates.PFunctions, PLst, Template)
        InitialiseTemplate(Of [Function])(Templates.CFunctions, CLst, AddressOf ColourFunctionTemplate) 'Must use Colour Template for colours.
        InitialiseTemplate(Of [Function])(Templates.GFunctions, GLst, Template)
        InitialiseTemplate(Of [Function])(Templates.BFunctions, BLst, Template)
        InitialiseTemplate(Of [Function])(Templates.EFunctions, ELst, Template)
        InitialiseTemplate(Of [Function])(Templates.SFunctions, SLst, Template)

        Me.InitialiseTemplate(Of History)(Templates.Histories, HistoriesList, Function(History As History)
                                                                               ' A template author of "User" is replaced with the
                                                                               ' current Windows user name. Each non-letter becomes
                                                                               ' a space and the result is proper-cased, so
                                                                               ' "dev_ops1" becomes "Dev Ops ". The History object
                                                                               ' is changed in place before it is wrapped.
                                                                               If History.Author = "User" Then History.Author = StrConv(System.Text.RegularExpressions.Regex.Replace(Environment.UserName, "[^A-Za-z]", " "), VbStrConv.ProperCase)
                                                                               Return New TemplateListItem(History.Comment) With {.Data = History, .AuthorisedNodes = "#HistoryRoot", .Type = "History", .ImageKey = "History"}
                                                                           End Function)
        Me.InitialiseTemplate(Of Mode)(Templates.Modes, ModesList, Function(Mode As Mode) New TemplateListItem(Mode.Name) With {.Data = Mode, .AuthorisedNodes = "#ModesRoot", .Type = "Mode", .ImageKey = "Mode"})
        Me.InitialiseTemplate(Of Macro)(Templates.Macros, MacroList, Function(Macro As Macro) New TemplateListItem(Macro.Name) With {.Data = Macro, .AuthorisedNodes = "#MacrosRoot", .Type = "Macro", .ImageKey = "Macro"})
        ' Palettes may be dropped on two node kinds, given as a comma-separated list.
        InitialiseTemplate(Of D4Templates.PaletteTable)(Templates.Palettes, PalettesLst, Function(Palette As D4Templates.PaletteTable) New TemplateListItem(Palette.Name) With {.Data = Palette, .AuthorisedNodes = "#PalettesRoot,#PaletteGroup", .Type = "PaletteCollection", .ImageKey = "Palette"})

    End Sub


#End Region

#Region "Subs & Functions - Drag Drop"
    ''' <summary>
    ''' When the pointer leaves the list during a drag, the whole current selection is handed to
    ''' DoDragDrop as a move. The payload is the SelectedListViewItemCollection that the tree's drop
    ''' handler looks for first.
    ''' </summary>
    Private Sub AttributeList_DragLeave(sender As Object, e As System.EventArgs)

        AttributeList.DoDragDrop(AttributeList.SelectedItems, DragDropEffects.Move)

    End Sub

    Private Sub AttributeList_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' StartDrag works from the state that PreDrag recorded on mouse-down.
        StartDrag(AttributeList, e)

    End Sub

    Private Sub AttributeList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        PreDrag(AttributeList, e)

    End Sub


    Private Sub FixtureTree_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FixtureTree.DragDrop
        Try
            If _TreeDragOverNode IsNot Nothing Then
                ' Gives back the colour of the node highlighted during drag-over before anything
                ' else happens, so the highlight goes even when a later step exits or throws.
                _TreeDragOverNode.BackColor = _TreeDragOverColor
            End If
            ' The drop coordinates are in screen space and must be converted to tree client space.
            ' TargetNode is Nothing when the drop lands on empty tree area.
            Dim TargetNode As FixtureNode = FixtureTree.GetNodeAt(FixtureTree.PointToClient(New Point(e.X, e.Y)))
            Dim OldParentNode, NewParentNode As FixtureNode

            'Check if this is a supported rearrange action
            If DragDropHelper.ProcessDrop(e, TargetNode) Then
                Exit Sub
            End If

            Dim Data As Object = Nothing
            ' A selection dragged from a template list adds each item's wrapped object under the
            ' target node.
            If TryGetDragData(e.Data, GetType(ListView.SelectedListViewItemCollection), Data, False) Then
                For Each Template As TemplateListItem In DirectCast(Data, ListView.SelectedListViewItemCollection)
                    AddToTree(TargetNode, Template.Data)
                Next

            ElseIf TryGetDragData(e.Data, GetType(List(Of Object)), Data, False) Then
                For Each SelectedItem In DirectCast(Data, List(Of Object))
                    AddToTree(TargetNode, SelectedItem)
                Next


            ElseIf e.Data.GetDataPresent(GetType(Weltezo.Personality.Mode)) Then
                Dim SourceNode As Mode = e.Data.GetData(GetType(Weltezo.Personality.Mode))
                Dim DestinationNode As Mode = Nothing
                If TypeOf TargetNode.Data Is Weltezo.Personality.Mode Then
                    DestinationNode = TargetNode.Data
                End If

                If SourceNode IsNot Nothing AndAlso DestinationNode IsNot Nothing Then

                    DestinationNode.AddCell(SourceNode.Name, CellTabAttributeLinkCheck.Checked, CellTabAttributeLinkCheck.Checked)
                    TargetNode.Expand()
                End If
            ElseIf e.Data.GetDataPresent(GetType(FixtureNode)) Then

                Dim SourceNode As [Function]
                ' A dragged tree node may also carry a Function. If that function has no Parent it
                ' is not attached to an attribute yet, so it is added like a new template.
                SourceNode = e.Data.GetData(GetType([Function]))

                If SourceNode IsNot Nothing AndAlso SourceNode.Parent Is Nothing Then
                    AddToTree(TargetNode, SourceNode)
                Else

                    Dim DragNode As FixtureNode = e.Data.GetData(GetType(FixtureNode))
                    ' Reorder case: both nodes are functions and differ. Each selected function is
                    ' moved in its attribute's Functions list to the target function's index. When
                    ' it crosses into a different parent node, Condition membership is updated on
                    ' both sides.
                    If (TargetNode.Type = DragNode.Type) And (DragNode.Type = "Function") And (TargetNode IsNot DragNode) Then
                        NewParentNode = TargetNode.Parent
                        Dim FuncAttrib As Weltezo.Personality.Attribute = CType(TargetNode.Data, [Function]).Parent

                        For Each SelectedFunction In _FixtureTreeSelected.OfType(Of [Function])

                            OldParentNode = SelectedFunction.GetTag().Parent
                            CType(SelectedFunction.Parent, Weltezo.Personality.Attribute).Functions.Move(SelectedFunction, FuncAttrib.Functions.IndexOf(CType(TargetNode.Data, [Function])))
                            If NewParentNode IsNot OldParentNode Then
                                If OldParentNode.Type = "Condition" Then
                                    OldParentNode.Data.Remove(SelectedFunction)
                                End If
                                If NewParentNode.Type = "Condition" Then
                                    NewParentNode.Data.Add(SelectedFunction)
                                End If
                            End If
                        Next

                        ' Ids are reassigned after the reorder so they follow the new order.
                        TargetNode.Data.Parent.AutoAssignIds()
                    ElseIf (TargetNode IsNot DragNode.Parent) Then

                        ' Only Alt on its own counts, because ModifierKeys must equal Keys.Alt
                        ' exactly. Alt adds the dragged data to the target instead of moving it.
                        If (ModifierKeys = Keys.Alt) Then
                            AddToTree(TargetNode, DragNode.Data)
                        ElseIf (TargetNode.Type = "Condition") Or (TargetNode.Type = "Attribute") Then

                            NewParentNode = TargetNode
                            For Each selectedFunction In _FixtureTreeSelected
                                If TypeOf (selectedFunction) Is [Function] Then
                                    Dim DraggedFunc As [Function] = CType(selectedFunction, [Function])
                                    OldParentNode = DraggedFunc.GetTag.Parent


                                    If OldParentNode.Type = "Condition" Then
                                        OldParentNode.Data.Remove(DraggedFunc)
                                    End If
                                    If NewParentNode.Type = "Condition" Then
                                        NewParentNode.Data.Add(DraggedFunc)
                                    End If

                                    If TargetNode.Type = "Attribute" Then
                                        ' IndexOf returns -1 only if the function is not already
                                        ' in the target attribute, which prevents a duplicate
                                        ' entry.
                                        If TargetNode.Data.Functions.IndexOf(DraggedFunc) = -1 Then
                                            CType(DraggedFunc.Parent, Weltezo.Personality.Attribute).Functions.Remove(DraggedFunc)
                                            TargetNode.Data.Functions.Add(DraggedFunc)
                                        End If
                                    End If


                                    DraggedFunc.GetTag.Remove()
                                    TargetNode.Nodes.Add(DraggedFunc.GetTag())
                                    TargetNode.Expand()
                                End If
                            Next


                        End If

                    End If

                    ' Clears the multi-selection after any tree-node drag that was not handled as
                    ' an unparented function.
                    FTClearSelected()
                End If
            End If

        Catch ex As Exception
            ' Exceptions are logged and not rethrown. Changes made before the failure stay in
            ' place, so a failed drop can leave the tree partly updated.
            Weltezo.General.ExceptionHandling.ExceptionManager.LogException(ex, TraceEventType.Error)
        End Try
    End Sub
#End Region

End Class
