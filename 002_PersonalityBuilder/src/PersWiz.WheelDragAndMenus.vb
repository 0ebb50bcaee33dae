' Event handlers and helpers for the PersWiz form: closing the file and prompting to save,
' deleting tree selections, choosing the DMX value display format, the view, debugger and
' recent-file menus, and drag and drop in two sets of wheel-mapping list boxes. The PWM lists are
' named by bank and wheel. The WM lists are named by attribute and index. In both sets a drag
' follows the same path: MouseDown records a one-pixel box in dragBoxFromMouseDown, MouseMove
' starts DoDragDrop once the pointer leaves that box, and DragOver sets the allowed effect.
' DragDrop then decodes the target from the control's Name, calls MovePearlMapping or
' MoveDiamondMapping, and reloads both mapping views. The handlers share form state: Fixture,
' CurrentMode, _WMSelectedAttribute, and _HeldKeyPress, which the key handlers keep for choosing
' the page on a drop.
Imports System.ComponentModel
Imports System.IO
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality
Imports Weltezo.Personality.Attribute
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Conditions
Imports Weltezo.Personality.IEncoderOffset
Imports System.Xml
Imports Weltezo.Personality.PearlMappingCls.PearlAttrBank
Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the source-control settings dialog on copies of the form's fields and writes them back
    ''' only when the user confirms with OK. Cancelling leaves every field unchanged.
    ''' </summary>
    Private Sub VSSProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VSSProperties.Click
        Dim props As New SourceSafeProperties
        ' The form stores a "disabled" flag while the dialog shows an "enabled" one, so the value
        ' is inverted on the way in and again on the way out.
        props.SourceControlEnabled = Not _SourceControlDisable
        props.DatabaseName = _SourceControlDatabase
        props.UserName = _SourceControlUserName
        props.Password = _SourceControlPassword
        props.ProjectName = _SourceControlProjectName
        props.ProjectPath = _SourceControlLocalDirectory
        If props.ShowDialog() = DialogResult.OK Then
            ' Fields are copied back only after OK, so a cancelled dialog cannot leave the
            ' settings half-updated.
            _SourceControlDisable = Not props.SourceControlEnabled
            _SourceControlDatabase = props.DatabaseName
            _SourceControlUserName = props.UserName
            _SourceControlPassword = props.Password
            _SourceControlProjectName = props.ProjectName
            _SourceControlLocalDirectory = props.ProjectPath
        End If
    End Sub

    ''' <summary>
    ''' Each page of the Pearl wheel view shows a different set of assignments, so changing the page
    ''' rebuilds the lists from the mapping.
    ''' </summary>
    Private Sub PWMPage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PWMPage.ValueChanged
        LoadPearlWheelMapping()
    End Sub

    ''' <summary>
    ''' Close raises the form's normal closing sequence rather than ending the process directly.
    ''' </summary>
    Private Sub FileExitMnu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileExitMnu.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unloads the current personality and returns every view to its empty state. Nothing happens
    ''' if CheckSave returns False, which it does when the user cancels the save prompt.
    ''' </summary>
    Private Sub FileCloseMnu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileCloseMnu.Click
        If Me.CheckSave Then
            ' The fixture reference is dropped first so the refresh calls further down see no
            ' loaded personality.
            Fixture = Nothing

            ' The selection is cleared first: under Mono it would stay on a detached node.
            Me.FixtureTree.SelectedNode = Nothing
            ' Removing every node drops the tree's view of the unloaded fixture; CreatedList is
            ' emptied next so no stale entries survive into the next load.
            Me.FixtureTree.Nodes.Clear()
            CreatedList.Clear()
            ClrReadOnlyFlag.Enabled = False
            ' The property grid and the values grid are unbound so they no longer hold or edit
            ' objects from the closed fixture.
            Me.PropertyGrid.SelectedObject = Nothing
            Me.CurrentProperty.Text = String.Empty

            CurrentFuncLst.Clear()
            Me.ValuesGrd.DataSource = Nothing
            Me.ValuesGrd.CaptionText = String.Empty

            ' CurrentMode is cleared before UpdateWheelMappings so the mapping lists reload with
            ' no mode. This also leaves FilterOnOff unable to be switched on until a mode is
            ' chosen again.
            CurrentMode = Nothing
            UpdateWheelMappings()

            ' The title is refreshed last, after all state is cleared, so it reflects that no file
            ' is open.
            SetWindowTitle()
        End If
    End Sub

    ''' <summary>
    ''' Switching tabs refreshes every view that depends on the current mode, so a tab never shows
    ''' data from before an edit made on another tab.
    ''' </summary>
    Private Sub ViewTabPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewTabPages.SelectedIndexChanged
        UpdateWheelMappings()

        'Need to refresh the values grid
        Dim saveDataSource As Object = ValuesGrd.DataSource

        ' Binding to Nothing and then back to the same source makes the values grid rebuild its
        ' rows and columns. A plain Refresh would only repaint the rows the grid already has.
        ValuesGrd.SetDataBinding(Nothing, String.Empty)
        ValuesGrd.SetDataBinding(saveDataSource, String.Empty)

        UpdateChannelGrid()
        RefreshLocate()
        ' The cell tab is loaded only when it is the tab being shown, which avoids building it on
        ' every tab switch.
        If ViewTabPages.SelectedTab Is CellsTab Then LoadCellTab()
    End Sub

    ''' <summary>
    ''' Fills the locate grid with the values of the fixture's attributes for whichever locate radio
    ''' buttons are checked. Each checked button triggers its own load with its own LocateShow
    ''' value. Nothing is loaded while no fixture is open, and the grid then keeps its previous
    ''' contents.
    ''' </summary>
    Public Sub RefreshLocate()
        'Locate values update
        If Not Fixture Is Nothing Then
            If LocateRdo1.Checked Then InfoDisplay.LoadLocateValues(LocatesGrd, Fixture.Attributes, InfoDisplay.LocateShow.PowerOn)
            If LocateRdo2.Checked Then InfoDisplay.LoadLocateValues(LocatesGrd, Fixture.Attributes, InfoDisplay.LocateShow.Locate)
            If LocateRdo3.Checked Then InfoDisplay.LoadLocateValues(LocatesGrd, Fixture.Attributes, InfoDisplay.LocateShow.Highlight)
            If LocateRdo4.Checked Then InfoDisplay.LoadLocateValues(LocatesGrd, Fixture.Attributes, InfoDisplay.LocateShow.Lowlight)
            If LocateRdo5.Checked Then InfoDisplay.LoadLocateValues(LocatesGrd, Fixture.Attributes, InfoDisplay.LocateShow.Clear)
        End If
    End Sub

    ''' <summary>
    ''' Lets the current mode assign channel offsets itself, then redraws the channel grid to show
    ''' the result. The button does nothing when no mode is selected.
    ''' </summary>
    Private Sub AutoAssignBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoAssignBut.Click
        If Not CurrentMode Is Nothing Then
            CurrentMode.AutoOffset()
            UpdateChannelGrid()
        End If
    End Sub

    ''' <summary>
    ''' WinForms raises CheckedChanged both on the button being cleared and on the one being
    ''' checked, so a single switch between radio buttons runs RefreshLocate twice. The last run
    ''' reflects the final state.
    ''' </summary>
    Private Sub LocateRdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocateRdo1.CheckedChanged, _
                                                                                                      LocateRdo2.CheckedChanged, _
                                                                                                      LocateRdo3.CheckedChanged, _
                                                                                                      LocateRdo4.CheckedChanged, _
                                                                                                      LocateRdo5.CheckedChanged
        RefreshLocate()
    End Sub

    ''' <summary>
    ''' Deletes every object in _FixtureTreeSelected and then moves the tree selection to a
    ''' neighbouring node. The position is recorded before anything is removed because removal
    ''' changes the tree.
    ''' </summary>
    Private Sub DeleteSelected()
        ' Set only when at least one item is actually removed. It decides whether the selection is
        ' moved and the newly selected node reloaded.
        Dim delSomething As Boolean = False
        Dim parentNode As TreeNode
        ' -1 means no node was selected, which turns off the reselection step at the end.
        Dim nodeIndex As Integer = -1

        ' Make a note of where we are in the tree so we can move the selection to the right place
        If Not FixtureTree.SelectedNode Is Nothing Then
            ' Index is the node's position among its siblings. Parent is Nothing for a root node,
            ' and in that case the selection is not moved afterwards.
            nodeIndex = FixtureTree.SelectedNode.Index()
            parentNode = FixtureTree.SelectedNode.Parent()
        End If

        ' Items are of mixed types, so each is checked with TypeOf. IsElseCondition and Remove are
        ' late-bound calls on Object, resolved at run time.
        For Each item As Object In _FixtureTreeSelected

            If TypeOf item Is Conditions.Condition Then
                ' Conditions flagged as else conditions are left in place and do not count as a
                ' deletion.
                If Not item.IsElseCondition Then
                    item.Remove()
                    delSomething = True
                End If

            ElseIf TypeOf item Is IFixtureElement Then

                ' Get the item's parent so auto assignment can be performed on it
                Dim attr As Weltezo.Personality.Attribute
                ' The parent attribute is captured before Remove so its IDs can still be
                ' renumbered once the element is gone. Elements whose parent is not an Attribute
                ' are removed without any renumbering.
                attr = TryCast(item.Parent, Weltezo.Personality.Attribute)

                ' Remove the object
                item.Remove()

                ' AutoAssignIds runs after the removal, so the renumbering sees only the remaining
                ' elements.
                If Not attr Is Nothing Then
                    attr.AutoAssignIds()
                End If

                delSomething = True

            End If
        Next

        ' Move the selection to the right place
        If delSomething AndAlso Not parentNode Is Nothing AndAlso nodeIndex >= 0 Then
            ' The node that now has the deleted node's old index is selected. For example, if the
            ' second of four children (index 1) is deleted, the node that was third moves to index
            ' 1 and becomes selected.
            If nodeIndex < parentNode.Nodes.Count Then
                FixtureTree.SelectedNode = parentNode.Nodes(nodeIndex)
            Else
                ' If the deleted node was last, its old index is past the end. With no children
                ' left the parent is selected; otherwise the new last child is, so deleting index
                ' 2 of three children selects index 1.
                If parentNode.Nodes.Count = 0 Then
                    FixtureTree.SelectedNode = parentNode
                Else
                    FixtureTree.SelectedNode = parentNode.LastNode
                End If
            End If
        End If
        ' Only nodes of type FixtureNode are reloaded into the other views. The False argument is
        ' passed through unchanged to FixtureTreeSelect.
        If delSomething AndAlso TypeOf FixtureTree.SelectedNode Is FixtureNode Then
            FixtureTreeSelect(DirectCast(FixtureTree.SelectedNode, FixtureNode), False)
        End If

    End Sub

#Region " Pearl Mapping "

    ''' <summary>
    ''' Writes the whole Pearl mapping to an XML file chosen by the user. Cancelling the dialog
    ''' writes nothing.
    ''' </summary>
    Private Sub ExpPearlMapping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpPearlMapping.Click

        ' The dialog is set up again on every use, so the filter always offers only XML mapping
        ' files.
        SaveFileDlg.DefaultExt = ".xml"
        SaveFileDlg.Filter = "Pearl Mapping File|*.xml"
        SaveFileDlg.FilterIndex = 1
        ' The name is cleared so the dialog does not suggest a previously used file name.
        SaveFileDlg.FileName = String.Empty

        If SaveFileDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The view is not reloaded after saving because saving does not change the mapping.
            PearlMapping.Save(New FileInfo(SaveFileDlg.FileName))
        End If

    End Sub

    ''' <summary>
    ''' Replaces the Pearl mapping with the contents of an XML file chosen by the user, then redraws
    ''' the wheel lists.
    ''' </summary>
    Private Sub ImpPearlMapping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpPearlMapping.Click

        OpenFileDlg.DefaultExt = ".xml"
        OpenFileDlg.Filter = "Pearl Mapping File|*.xml"
        OpenFileDlg.FilterIndex = 1

        If OpenFileDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The lists only show the mapping as it was when they were last filled, so they are
            ' rebuilt right after the load.
            PearlMapping.Load(New FileInfo(OpenFileDlg.FileName))
            LoadPearlWheelMapping()
        End If

    End Sub

    ''' <summary>
    ''' Shows the details of the item picked in any Pearl bank/wheel list or the unassigned list.
    ''' sender.SelectedItem is a late-bound call because sender is typed as Object.
    ''' </summary>
    Private Sub PWM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PWM_B1_W1.SelectedIndexChanged, _
                                                                                                      PWM_B2_W1.SelectedIndexChanged, _
                                                                                                      PWM_B3_W1.SelectedIndexChanged, _
                                                                                                      PWM_B4_W1.SelectedIndexChanged, _
                                                                                                      PWM_B5_W1.SelectedIndexChanged, _
                                                                                                      PWM_B6_W1.SelectedIndexChanged, _
                                                                                                      PWM_B7_W1.SelectedIndexChanged, _
                                                                                                      PWM_B8_W1.SelectedIndexChanged, _
                                                                                                      PWM_B9_W1.SelectedIndexChanged, _
                                                                                                      PWM_B10_W1.SelectedIndexChanged, _
                                                                                                      PWM_B1_W2.SelectedIndexChanged, _
                                                                                                      PWM_B2_W2.SelectedIndexChanged, _
                                                                                                      PWM_B3_W2.SelectedIndexChanged, _
                                                                                                      PWM_B4_W2.SelectedIndexChanged, _
                                                                                                      PWM_B5_W2.SelectedIndexChanged, _
                                                                                                      PWM_B6_W2.SelectedIndexChanged, _
                                                                                                      PWM_B7_W2.SelectedIndexChanged, _
                                                                                                      PWM_B8_W2.SelectedIndexChanged, _
                                                                                                      PWM_B9_W2.SelectedIndexChanged, _
                                                                                                      PWM_B10_W2.SelectedIndexChanged, PWM_Unassigned.SelectedIndexChanged

        ' When a list loses focus, PWM_FocusLeave clears its selection, which raises this handler
        ' again; SelectedItem is then Nothing and that is what gets passed here.
        LoadPearlDetails(sender.SelectedItem)

    End Sub

    ''' <summary>
    ''' Starts dragging the selected item once the left button is held and the pointer has left the
    ''' one-pixel box set by PWM_MouseDown.
    ''' </summary>
    Private Sub PWM_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PWM_B1_W1.MouseMove, _
                                                                                                              PWM_B2_W1.MouseMove, _
                                                                                                              PWM_B3_W1.MouseMove, _
                                                                                                              PWM_B4_W1.MouseMove, _
                                                                                                              PWM_B5_W1.MouseMove, _
                                                                                                              PWM_B6_W1.MouseMove, _
                                                                                                              PWM_B7_W1.MouseMove, _
                                                                                                              PWM_B8_W1.MouseMove, _
                                                                                                              PWM_B9_W1.MouseMove, _
                                                                                                              PWM_B10_W1.MouseMove, _
                                                                                                              PWM_B1_W2.MouseMove, _
                                                                                                              PWM_B2_W2.MouseMove, _
                                                                                                              PWM_B3_W2.MouseMove, _
                                                                                                              PWM_B4_W2.MouseMove, _
                                                                                                              PWM_B5_W2.MouseMove, _
                                                                                                              PWM_B6_W2.MouseMove, _
                                                                                                              PWM_B7_W2.MouseMove, _
                                                                                                              PWM_B8_W2.MouseMove, _
                                                                                                              PWM_B9_W2.MouseMove, _
                                                                                                              PWM_B10_W2.MouseMove, PWM_Unassigned.MouseMove
        ' The box is one pixel wide at the exact press point, so moving by one pixel while the
        ' left button is down starts the drag. Rectangle.Empty means no press is pending, either
        ' because the mouse was never pressed on a list or because a drag already started from
        ' this press.
        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) AndAlso dragBoxFromMouseDown <> Rectangle.Empty AndAlso Not dragBoxFromMouseDown.Contains(e.X, e.Y) Then
            ' Pressing on an empty part of a list leaves nothing selected, and in that case no
            ' drag starts.
            If Not sender.SelectedItem Is Nothing Then
                DoDragDrop(sender.SelectedItem, DragDropEffects.Move)
            End If
            ' The pending press is cleared after the drag, whether or not anything was dragged, so
            ' one press can start only one drag.
            dragBoxFromMouseDown = Rectangle.Empty
        End If

    End Sub

    ''' <summary>
    ''' Records where the press happened. PWM_MouseMove uses this box to tell a click apart from the
    ''' start of a drag.
    ''' </summary>
    Private Sub PWM_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PWM_B1_W1.MouseDown, _
                                                                                                              PWM_B2_W1.MouseDown, _
                                                                                                              PWM_B3_W1.MouseDown, _
                                                                                                              PWM_B4_W1.MouseDown, _
                                                                                                              PWM_B5_W1.MouseDown, _
                                                                                                              PWM_B6_W1.MouseDown, _
                                                                                                              PWM_B7_W1.MouseDown, _
                                                                                                              PWM_B8_W1.MouseDown, _
                                                                                                              PWM_B9_W1.MouseDown, _
                                                                                                              PWM_B10_W1.MouseDown, _
                                                                                                              PWM_B1_W2.MouseDown, _
                                                                                                              PWM_B2_W2.MouseDown, _
                                                                                                              PWM_B3_W2.MouseDown, _
                                                                                                              PWM_B4_W2.MouseDown, _
                                                                                                              PWM_B5_W2.MouseDown, _
                                                                                                              PWM_B6_W2.MouseDown, _
                                                                                                              PWM_B7_W2.MouseDown, _
                                                                                                              PWM_B8_W2.MouseDown, _
                                                                                                              PWM_B9_W2.MouseDown, _
                                                                                                              PWM_B10_W2.MouseDown, PWM_Unassigned.MouseDown
        dragBoxFromMouseDown = New Rectangle(e.X, e.Y, 1, 1)

    End Sub
    ''' <summary>
    ''' Allows a move onto a Pearl list only when the dragged data can be read as an Attribute. Any
    ''' other data shows the no-drop cursor.
    ''' </summary>
    Private Sub PWM_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PWM_B1_W1.DragOver, _
                                                                                                          PWM_B2_W1.DragOver, _
                                                                                                          PWM_B3_W1.DragOver, _
                                                                                                          PWM_B4_W1.DragOver, _
                                                                                                          PWM_B5_W1.DragOver, _
                                                                                                          PWM_B6_W1.DragOver, _
                                                                                                          PWM_B7_W1.DragOver, _
                                                                                                          PWM_B8_W1.DragOver, _
                                                                                                          PWM_B9_W1.DragOver, _
                                                                                                          PWM_B10_W1.DragOver, _
                                                                                                          PWM_B1_W2.DragOver, _
                                                                                                          PWM_B2_W2.DragOver, _
                                                                                                          PWM_B3_W2.DragOver, _
                                                                                                          PWM_B4_W2.DragOver, _
                                                                                                          PWM_B5_W2.DragOver, _
                                                                                                          PWM_B6_W2.DragOver, _
                                                                                                          PWM_B7_W2.DragOver, _
                                                                                                          PWM_B8_W2.DragOver, _
                                                                                                          PWM_B9_W2.DragOver, _
                                                                                                          PWM_B10_W2.DragOver, PWM_Unassigned.DragOver
        ' GetData returns Nothing when the data holds nothing of the requested type.
        If e.Data.GetData(GetType(Weltezo.Personality.Attribute)) IsNot Nothing Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Moves the dropped attribute to the bank and wheel of the list it landed on, on the current
    ''' page or on the other page if Shift is held. The target is decoded from the control's Name.
    ''' </summary>
    Private Sub PWM_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PWM_B1_W1.DragDrop, _
                                                                                                             PWM_B2_W1.DragDrop, _
                                                                                                             PWM_B3_W1.DragDrop, _
                                                                                                             PWM_B4_W1.DragDrop, _
                                                                                                             PWM_B5_W1.DragDrop, _
                                                                                                             PWM_B6_W1.DragDrop, _
                                                                                                             PWM_B7_W1.DragDrop, _
                                                                                                             PWM_B8_W1.DragDrop, _
                                                                                                             PWM_B9_W1.DragDrop, _
                                                                                                             PWM_B10_W1.DragDrop, _
                                                                                                             PWM_B1_W2.DragDrop, _
                                                                                                             PWM_B2_W2.DragDrop, _
                                                                                                             PWM_B3_W2.DragDrop, _
                                                                                                             PWM_B4_W2.DragDrop, _
                                                                                                             PWM_B5_W2.DragDrop, _
                                                                                                             PWM_B6_W2.DragDrop, _
                                                                                                             PWM_B7_W2.DragDrop, _
                                                                                                             PWM_B8_W2.DragDrop, _
                                                                                                             PWM_B9_W2.DragDrop, _
                                                                                                             PWM_B10_W2.DragDrop, PWM_Unassigned.DragDrop

        If e.Data.GetData(GetType(Weltezo.Personality.Attribute)) IsNot Nothing Then

            Dim iPage As Integer
            ' Holding Shift sends the drop to the other of pages 1 and 2: page 1 goes to 2, and
            ' any other page goes to 1. Without Shift the page shown in PWMPage is used.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                iPage = IIf(PWMPage.Value = 1, 2, 1)
            Else
                iPage = PWMPage.Value
            End If

            Dim iBank As Integer
            Dim iWheel As Integer

            ' The unassigned list always means bank 0 and wheel 0 on page 1, whatever page or
            ' Shift state applies.
            If sender.Name = "PWM_Unassigned" Then
                iPage = 1
                iBank = 0
                iWheel = 0

            Else
                ' Names follow PWM_B<bank>_W<wheel>. For PWM_B3_W2, Split gives "PWM", "B3" and
                ' "W2"; Mid from character 2 gives "3" and "2"; so the bank is 3 and the wheel is
                ' 2. PWM_B10_W1 gives bank 10.
                iBank = Val(Mid(sender.Name.Split("_")(1), 2))
                iWheel = Val(Mid(sender.Name.Split("_")(2), 2))

            End If

            ' A drop onto bank 1, wheel 2 is refused when the page is odd, so that slot can only
            ' be filled on even pages. And here evaluates all three tests, which has no side
            ' effects because they are only comparisons.
            If iPage Mod 2 = 1 And iBank = 1 And iWheel = 2 Then
                'Can't put things on page 3 etc
                Exit Sub
            End If


            ' The view changes only when MovePearlMapping reports that it made the move. A refused
            ' move leaves both the page and the lists as they were.
            If MovePearlMapping(CType(e.Data.GetData(GetType(Weltezo.Personality.Attribute)), Weltezo.Personality.Attribute), iPage, iBank, iWheel) Then
                ' After a move into a real bank the page selector follows the drop, so a
                ' Shift-drop onto the other page shows that page. Unassigning (bank 0) keeps the
                ' page the user was viewing.
                If iBank <> 0 Then PWMPage.Value = iPage
                LoadPearlWheelMapping()
            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Prepares a drag from one of the WM lists and loads the custom-wheel checkbox for the item
    ''' pressed on.
    ''' </summary>
    Private Sub DWM_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WMColour3.MouseDown, _
                                                                                                                     WMControl3.MouseDown, _
                                                                                                                     WMEffect3.MouseDown, _
                                                                                                                     WMIntensity3.MouseDown, _
                                                                                                                     WMSpecial3.MouseDown, _
                                                                                                                     WMColour1.MouseDown, _
                                                                                                                     WMControl1.MouseDown, _
                                                                                                                     WMEffect1.MouseDown, _
                                                                                                                     WMIntensity1.MouseDown, _
                                                                                                                     WMSpecial1.MouseDown, _
                                                                                                                     WMBeam1.MouseDown, _
                                                                                                                     WMBeam2.MouseDown, _
                                                                                                                     WMBeam3.MouseDown, _
                                                                                                                     WMColour2.MouseDown, _
                                                                                                                     WMControl2.MouseDown, _
                                                                                                                     WMEffect2.MouseDown, _
                                                                                                                     WMIntensity2.MouseDown, _
                                                                                                                     WMSpecial2.MouseDown, _
                                                                                                                     WMColour_Mix1.MouseDown, _
                                                                                                                     WMColour_Mix2.MouseDown, _
                                                                                                                     WMColour_Mix3.MouseDown, _
                                                                                                                     WMGobo_11.MouseDown, _
                                                                                                                     WMGobo_12.MouseDown, _
                                                                                                                     WMGobo_13.MouseDown, _
                                                                                                                     WMGobo_21.MouseDown, _
                                                                                                                     WMGobo_22.MouseDown, _
                                                                                                                     WMGobo_23.MouseDown, _
                                                                                                                     WMTilt.MouseDown, WMPan.MouseDown, WMDimmer.MouseDown, WMUnassigned.MouseDown

        ' The same one-pixel drag box as in the Pearl lists. Both sets of lists share this single
        ' field, so one press is tracked at a time.
        dragBoxFromMouseDown = New Rectangle(e.X, e.Y, 1, 1)

        ' The selection is cleared before CustomChk is reset. Setting CustomChk.Checked raises
        ' CustomChk_CheckedChanged, and with no selected attribute that handler writes nothing, so
        ' the previous attribute keeps its flag.
        _WMSelectedAttribute = Nothing
        CustomChk.Checked = False
        CustomChk.Enabled = False

        ' SelectedItem may still be the item from before this press, because the list can update
        ' its selection after MouseDown.
        _WMSelectedAttribute = sender.SelectedItem

        ' The checkbox is enabled only for a ModeAttribute while filtering is on. In every other
        ' case it stays cleared and disabled from the lines above.
        If TypeOf _WMSelectedAttribute Is ModeAttribute Then
            If FilterOnOff.Checked Then
                CustomChk.Checked = DirectCast(_WMSelectedAttribute, ModeAttribute).AllowCustomWheel
                CustomChk.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts dragging _WMSelectedAttribute once the left button is held and the pointer has left
    ''' the one-pixel press box. It drags the attribute recorded on MouseDown rather than reading
    ''' the list's current selection.
    ''' </summary>
    Private Sub DWM_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WMColour3.MouseMove, _
                                                                                                                     WMControl3.MouseMove, _
                                                                                                                     WMEffect3.MouseMove, _
                                                                                                                     WMIntensity3.MouseMove, _
                                                                                                                     WMSpecial3.MouseMove, _
                                                                                                                     WMColour1.MouseMove, _
                                                                                                                     WMControl1.MouseMove, _
                                                                                                                     WMEffect1.MouseMove, _
                                                                                                                     WMIntensity1.MouseMove, _
                                                                                                                     WMSpecial1.MouseMove, _
                                                                                                                     WMBeam1.MouseMove, _
                                                                                                                     WMBeam2.MouseMove, _
                                                                                                                     WMBeam3.MouseMove, _
                                                                                                                     WMColour2.MouseMove, _
                                                                                                                     WMControl2.MouseMove, _
                                                                                                                     WMEffect2.MouseMove, _
                                                                                                                     WMIntensity2.MouseMove, _
                                                                                                                     WMSpecial2.MouseMove, _
                                                                                                                     WMColour_Mix1.MouseMove, _
                                                                                                                     WMColour_Mix2.MouseMove, _
                                                                                                                     WMColour_Mix3.MouseMove, _
                                                                                                                     WMGobo_11.MouseMove, _
                                                                                                                     WMGobo_12.MouseMove, _
                                                                                                                     WMGobo_13.MouseMove, _
                                                                                                                     WMGobo_21.MouseMove, _
                                                                                                                     WMGobo_22.MouseMove, _
                                                                                                                     WMGobo_23.MouseMove, _
                                                                                                                     WMTilt.MouseMove, WMPan.MouseMove, WMDimmer.MouseMove, WMUnassigned.MouseMove

        ' And evaluates both sides here; the result is the same as with AndAlso because Contains
        ' has no side effects.
        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) AndAlso dragBoxFromMouseDown <> Rectangle.Empty And Not dragBoxFromMouseDown.Contains(e.X, e.Y) Then
            If Not _WMSelectedAttribute Is Nothing Then
                DoDragDrop(_WMSelectedAttribute, DragDropEffects.Move)
            End If
            ' Clearing the box means the same press cannot start a second drag when the drag ends
            ' with the button still down.
            dragBoxFromMouseDown = Rectangle.Empty
        End If

    End Sub
    ''' <summary>
    ''' Allows a move onto a WM list when the dragged data can be read as an Attribute or as a
    ''' ModeAttribute.
    ''' </summary>
    Private Sub DWM_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles WMColour3.DragOver, _
                                                                                                                     WMControl3.DragOver, _
                                                                                                                     WMEffect3.DragOver, _
                                                                                                                     WMIntensity3.DragOver, _
                                                                                                                     WMSpecial3.DragOver, _
                                                                                                                     WMColour1.DragOver, _
                                                                                                                     WMControl1.DragOver, _
                                                                                                                     WMEffect1.DragOver, _
                                                                                                                     WMIntensity1.DragOver, _
                                                                                                                     WMSpecial1.DragOver, _
                                                                                                                     WMBeam1.DragOver, _
                                                                                                                     WMBeam2.DragOver, _
                                                                                                                     WMBeam3.DragOver, _
                                                                                                                     WMColour2.DragOver, _
                                                                                                                     WMControl2.DragOver, _
                                                                                                                     WMEffect2.DragOver, _
                                                                                                                     WMIntensity2.DragOver, _
                                                                                                                     WMSpecial2.DragOver, _
                                                                                                                     WMColour_Mix1.DragOver, _
                                                                                                                     WMColour_Mix2.DragOver, _
                                                                                                                     WMColour_Mix3.DragOver, _
                                                                                                                     WMGobo_11.DragOver, _
                                                                                                                     WMGobo_12.DragOver, _
                                                                                                                     WMGobo_13.DragOver, _
                                                                                                                     WMGobo_21.DragOver, _
                                                                                                                     WMGobo_22.DragOver, _
                                                                                                                     WMGobo_23.DragOver, _
                                                                                                                     WMTilt.DragOver, WMPan.DragOver, WMDimmer.DragOver

        ' Or evaluates both GetData calls; either one succeeding is enough to allow the move.
        If e.Data.GetData(GetType(Weltezo.Personality.Attribute)) IsNot Nothing Or e.Data.GetData(GetType(Weltezo.Personality.ModeAttribute)) IsNot Nothing Then
            e.Effect = DragDropEffects.Move
            ' When the sender is PWM_B1_W2, the drop is refused on odd target pages, using the
            ' same Shift page toggle as PWM_DragDrop.
            If sender Is PWM_B1_W2 Then
                Dim iPage As Integer
                If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                    iPage = IIf(PWMPage.Value = 1, 2, 1)
                Else
                    iPage = PWMPage.Value
                End If
                If iPage Mod 2 = 1 Then
                    e.Effect = DragDropEffects.None
                End If
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Assigns the dropped element to the attribute slot named by the target list, on a page chosen
    ''' from Shift, a held digit key or the page selector. Both mapping views are then reloaded.
    ''' </summary>
    Private Sub DWM_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles WMColour3.DragDrop, _
                                                                                                                     WMControl3.DragDrop, _
                                                                                                                     WMEffect3.DragDrop, _
                                                                                                                     WMIntensity3.DragDrop, _
                                                                                                                     WMSpecial3.DragDrop, _
                                                                                                                     WMColour1.DragDrop, _
                                                                                                                     WMControl1.DragDrop, _
                                                                                                                     WMEffect1.DragDrop, _
                                                                                                                     WMIntensity1.DragDrop, _
                                                                                                                     WMSpecial1.DragDrop, _
                                                                                                                     WMBeam1.DragDrop, _
                                                                                                                     WMBeam2.DragDrop, _
                                                                                                                     WMBeam3.DragDrop, _
                                                                                                                     WMColour2.DragDrop, _
                                                                                                                     WMControl2.DragDrop, _
                                                                                                                     WMEffect2.DragDrop, _
                                                                                                                     WMIntensity2.DragDrop, _
                                                                                                                     WMSpecial2.DragDrop, _
                                                                                                                     WMColour_Mix1.DragDrop, _
                                                                                                                     WMColour_Mix2.DragDrop, _
                                                                                                                     WMColour_Mix3.DragDrop, _
                                                                                                                     WMGobo_11.DragDrop, _
                                                                                                                     WMGobo_12.DragDrop, _
                                                                                                                     WMGobo_13.DragDrop, _
                                                                                                                     WMGobo_21.DragDrop, _
                                                                                                                     WMGobo_22.DragDrop, _
                                                                                                                     WMGobo_23.DragDrop, _
                                                                                                                     WMTilt.DragDrop, WMPan.DragDrop, WMDimmer.DragDrop

        ' The dropped object is held as a WheelElement, so an Attribute and a ModeAttribute go
        ' through the same assignment path.
        Dim DroppedElement As Weltezo.Personality.WheelElement

        DroppedElement = e.Data.GetData(GetType(Weltezo.Personality.Attribute))

        ' The ModeAttribute format is tried only when the Attribute format gave nothing.
        If DroppedElement Is Nothing Then DroppedElement = e.Data.GetData(GetType(Weltezo.Personality.ModeAttribute))

        If Not DroppedElement Is Nothing Then


            Dim iPage As Integer
            ' Shift targets the page after the one shown. For example, with page 2 shown a
            ' Shift-drop goes to page 3.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                iPage = WMPage.Value + 1
            Else
                ' A digit key held during the drop chooses the page directly. _HeldKeyPress is set
                ' by PersWiz_KeyDown and reset to 0 on KeyUp, so the value is 0, and this test
                ' fails, when no key is held.
                If _HeldKeyPress >= Keys.D1 And _HeldKeyPress <= Keys.D9 Then
                    ' Key codes for 1 to 9 follow Keys.D0 in order, so the difference is the
                    ' digit: holding 3 gives Keys.D3 - Keys.D0 = 3.
                    iPage = _HeldKeyPress - Keys.D0
                Else
                    iPage = WMPage.Value
                End If

            End If

            Dim sName As String = String.Empty
            ' sName is the control's Name when the sender is a Control, otherwise the empty
            ' string.
            If sender Is Nothing OrElse Not TypeOf sender Is Control Then
                sName = String.Empty
            Else
                sName = sender.Name
            End If

            Dim sAttr As String
            Dim iAttr As Integer
            Select Case sName
                ' Dimmer, Pan and Tilt have fixed names and the fixed indices 4, 5 and 6 in place
                ' of a digit taken from the control name.
                Case "WMDimmer"
                    sAttr = "Dimmer"
                    iAttr = 4
                Case "WMPan"
                    sAttr = "Pan"
                    iAttr = 5
                Case "WMTilt"
                    sAttr = "Tilt"
                    iAttr = 6
                Case Else
                    ' For other lists the slot name is the control name without its leading "WM"
                    ' and its final character, with underscores turned into spaces. WMColour2
                    ' gives "Colour"; WMColour_Mix1 gives "Colour Mix"; WMGobo_12 gives "Gobo 1".
                    sAttr = Mid(sender.Name, 3, Len(sender.Name) - 3).Replace("_", " ")
                    ' The index is the value of the last character of the name: WMColour2 gives 2,
                    ' WMGobo_12 gives 2. Val returns 0 when that character is not a digit.
                    iAttr = Val(Mid(sender.Name, Len(sender.Name), 1))
            End Select

            ' MoveDiamondMapping receives the element, the chosen page, the slot name and the
            ' index, in that order.
            MoveDiamondMapping(DroppedElement, iPage, sAttr, iAttr)

            ' The page selector moves to the page the element was assigned to, so the result of a
            ' Shift or digit-key drop is shown at once.
            WMPage.Value = iPage
            LoadWheelMapping()
            LoadPearlWheelMapping()

        End If
    End Sub

#Region " DMX Values "

    ''' <summary>
    ''' The four format handlers set the shared DMX input format and keep exactly one of the four
    ''' menu items checked. They then refresh the three grids so every displayed value is shown
    ''' again in the new format.
    ''' </summary>
    Private Sub DVPercentage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVPercentage.Click
        ' DMXInputType is shared through PersonalityHelper rather than stored on the form, so
        ' anything that reads it picks up the new format on its next redraw.
        PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Percent
        DVDecimal.Checked = False
        DV8Decimal.Checked = False
        DVPercentage.Checked = True
        DVHex.Checked = False
        PropertyGrid.Refresh()
        ValuesGrd.Refresh()
        LocatesGrd.Refresh()
    End Sub

    ''' <summary>
    ''' Same pattern as DVPercentage_Click, choosing the Decimal format.
    ''' </summary>
    Private Sub DVDecimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVDecimal.Click
        PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Decimal
        DVDecimal.Checked = True
        DV8Decimal.Checked = False
        DVPercentage.Checked = False
        DVHex.Checked = False
        PropertyGrid.Refresh()
        ValuesGrd.Refresh()
        LocatesGrd.Refresh()
    End Sub

    ''' <summary>
    ''' Same pattern as DVPercentage_Click, choosing the Decimal8 format.
    ''' </summary>
    Private Sub DV8Decimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DV8Decimal.Click
        PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Decimal8
        DVDecimal.Checked = False
        DV8Decimal.Checked = True
        DVPercentage.Checked = False
        DVHex.Checked = False
        PropertyGrid.Refresh()
        ValuesGrd.Refresh()
        LocatesGrd.Refresh()
    End Sub

    ''' <summary>
    ''' Same pattern as DVPercentage_Click, choosing the Hex format.
    ''' </summary>
    Private Sub DVHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVHex.Click

        PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Hex
        DVDecimal.Checked = False
        DV8Decimal.Checked = False
        DVPercentage.Checked = False
        DVHex.Checked = True
        PropertyGrid.Refresh()
        ValuesGrd.Refresh()
        LocatesGrd.Refresh()

    End Sub

#End Region

    ''' <summary>
    ''' Shows a HistoryCompiler as a modal dialog; the form waits until it is closed.
    ''' </summary>
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HistoryCompilerMnu.Click
        Dim hc As New HistoryCompiler()
        hc.ShowDialog()
    End Sub

    ''' <summary>
    ''' Switches the wheel-mapping filter. Turning it on needs a selected mode; without one the user
    ''' is told and the box is switched back off.
    ''' </summary>
    Private Sub FilterOnOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterOnOff.CheckedChanged
        If CurrentMode Is Nothing AndAlso sender.Checked Then
            MessageBox.Show("Please select a mode first!", "Wheel Mapping", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Clearing the box raises CheckedChanged again. On that second call Checked is False,
            ' so the Else branch runs UpdateWheelMappings with the filter off.
            sender.Checked = False
        Else
            UpdateWheelMappings()
        End If
    End Sub
    ''' <summary>
    ''' Syncs the filter controls and reloads both wheel-mapping views. It runs on close, on tab
    ''' change and whenever either filter checkbox changes.
    ''' </summary>
    Private Sub UpdateWheelMappings()

        ' The custom-wheel box only applies while filtering is on, so turning the filter off also
        ' disables it.
        If Not FilterOnOff.Checked Then
            CustomChk.Enabled = False
        End If

        ' The Pearl filter box mirrors FilterOnOff. Its handler writes the value back to
        ' FilterOnOff, but since that value is unchanged no further CheckedChanged is raised, so
        ' the two handlers do not loop.
        PearlFilterOnOff.Checked = FilterOnOff.Checked
        ' The compatibility check is enabled only when filtering is on, a mode is selected, and
        ' that mode has at least one CellMaster entry.
        WheelCompatibilityAttributesCheck.Enabled = FilterOnOff.Checked AndAlso Not CurrentMode Is Nothing AndAlso CurrentMode.CellMaster.Count > 0

        LoadWheelMapping()
        LoadPearlWheelMapping()

    End Sub

    ''' <summary>
    ''' Enables the channel-page controls to match the current mode, then reloads the channel
    ''' assignment grid.
    ''' </summary>
    Private Sub UpdateChannelGrid()
        ' The compatibility check is enabled only when a mode is selected and it has CellMaster
        ' entries or Cells. AndAlso keeps the Count checks from running when CurrentMode is
        ' Nothing.
        ChannelsCompatibilityAttributesCheck.Enabled = Not CurrentMode Is Nothing AndAlso (CurrentMode.CellMaster.Count > 0 OrElse CurrentMode.Cells.Count > 0)
        ' Auto-assign is allowed when the compatibility check does not apply (it is disabled), or
        ' when it applies and is ticked. A mode with cells and the box unticked disables
        ' auto-assign.
        AutoAssignBut.Enabled = Not ChannelsCompatibilityAttributesCheck.Enabled OrElse ChannelsCompatibilityAttributesCheck.Checked
        ' The grid receives the current mode, which may be Nothing, and the state of the
        ' compatibility box.
        InfoDisplay.LoadChannelAssignment(ChannelsGrd, CurrentMode, ChannelsCompatibilityAttributesCheck.Checked)
    End Sub

#Region " View Menu "
    ''' <summary>
    ''' The View menu items each select their tab, which raises ViewTabPages_SelectedIndexChanged
    ''' and refreshes that tab's data.
    ''' </summary>
    Private Sub VProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VProperties.Click
        ViewTabPages.SelectedTab = PropertiesTab
    End Sub

    Private Sub VDMXValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VDMXValues.Click
        ViewTabPages.SelectedTab = ValueTab
    End Sub

    Private Sub VChannels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VChannels.Click
        ViewTabPages.SelectedTab = ChannelsTab
    End Sub

    Private Sub VWheelMapping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VWheelMapping.Click
        ViewTabPages.SelectedTab = WheelMappingTab
    End Sub

    Private Sub VLocateValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VLocateValues.Click
        ViewTabPages.SelectedTab = LocateTab
    End Sub
#End Region

#Region " Debugger Menu "

    ''' <summary>
    ''' Starting and reloading the debugger pass the current fixture, which is Nothing after a
    ''' close.
    ''' </summary>
    Private Sub DbgStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbgStart.Click
        PersonalityDebug.Start(Fixture)
    End Sub
    Private Sub DbgStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbgStop.Click
        PersonalityDebug.DStop()
    End Sub
    ''' <summary>
    ''' The Started and Stopped events set the menu so Start is available only while stopped, and
    ''' Stop and Reload only while running.
    ''' </summary>
    Private Sub PersonalityDebug_Started() Handles PersonalityDebug.Started
        DbgStop.Enabled = True
        DbgReload.Enabled = True
        DbgStart.Enabled = False
    End Sub
    Private Sub PersonalityDebug_Stopped() Handles PersonalityDebug.Stopped
        DbgStop.Enabled = False
        DbgReload.Enabled = False
        DbgStart.Enabled = True
    End Sub
    ''' <summary>
    ''' The debugger's state is refreshed each time its menu opens, before the items are shown.
    ''' </summary>
    Private Sub DebugMnu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugMnu.Popup
        PersonalityDebug.Refresh()
    End Sub

    Private Sub DbgReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbgReload.Click
        PersonalityDebug.Reload(Fixture)
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the recent-file entries of the File menu from RecentFiles. The items added last
    ''' time are removed first, so the list never grows on repeated refreshes.
    ''' </summary>
    Private Sub RecentFiles_Refresh() Handles RecentFiles.Refresh

        ' Only the items this method created, which it tracked in _RecentFilesMenuItems, are
        ' removed; the rest of the File menu stays as it is.
        For Each item As MenuItem In _RecentFilesMenuItems
            FileMnu.MenuItems.Remove(item)
        Next

        ' Clear the collection
        _RecentFilesMenuItems.Clear()

        ' Each file gets an item showing only its name, and every item shares RecentFile_Click.
        For Each recentFile As FileInfo In RecentFiles
            Dim menu As MenuItem
            menu = New MenuItem(recentFile.Name, New EventHandler(AddressOf RecentFile_Click))
            ' Every item is inserted directly after the separator, so later files push earlier
            ' ones down. Files A, B and C appear in the menu as C, B, A.
            FileMnu.MenuItems.Add(MenuRecentSep.Index + 1, menu)
            ' _RecentFilesMenuItems keeps the order of RecentFiles, not the menu order.
            ' RecentFile_Click depends on this to map an item back to its file by index.
            _RecentFilesMenuItems.Add(menu)

        Next

    End Sub

    ''' <summary>
    ''' Finds the file for the clicked item by its position in _RecentFilesMenuItems, which matches
    ''' its position in RecentFiles. The file is opened only if CheckSave allows it.
    ''' </summary>
    Protected Sub RecentFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim recentFile As System.IO.FileInfo
        ' IndexOf returns -1 for a sender that is not one of the tracked items, so this handler
        ' only works for the items created by RecentFiles_Refresh.
        recentFile = Me.RecentFiles(_RecentFilesMenuItems.IndexOf(sender))

        If CheckSave() Then LoadFile(recentFile)

    End Sub

    ''' <summary>
    ''' Asks whether to save unsaved changes and returns True when the caller may go on to discard
    ''' the current personality. With no fixture, or no changes, it returns True without asking.
    ''' </summary>
    Protected Function CheckSave() As Boolean
        If Not Fixture Is Nothing AndAlso Fixture.IsDirty Then
            Dim Result As MsgBoxResult
            ' The style value combines several button and icon flags with Or, and the result of
            ' the message box is handled below.
            Result = MsgBox("The personality has changed. Do you want to save your work?", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Personality Builder - File Modified")

            ' Yes returns whatever Save reports, so a failed or cancelled save stops the caller.
            ' No discards changes; Cancel stops the caller. Any other result falls through to the
            ' final Return True.
            Select Case Result
                Case MsgBoxResult.Yes
                    Return Save()
                Case MsgBoxResult.No
                    Return True
                Case MsgBoxResult.Cancel
                    Return False
            End Select
        End If

        Return True
    End Function

#Region " Keyboard Detection "

    ''' <summary>
    ''' Remembers the pressed key for DWM_DragDrop, which uses a held digit key to pick the target
    ''' page.
    ''' </summary>
    Private Sub PersWiz_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        _HeldKeyPress = e.KeyCode
        ' Tab index 3 is the tab where key presses are also passed to WMPage_KeyDown.
        If ViewTabPages.SelectedIndex = 3 Then
            WMPage_KeyDown(sender, e)
        End If
    End Sub

    Private Sub PersWiz_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Releasing any key clears the stored key, so a digit only chooses the page while it is
        ' still held at the moment of the drop.
        _HeldKeyPress = 0
    End Sub

#End Region


    Private Sub WMColour1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)

    End Sub


    ''' <summary>
    ''' Dropping onto the unassigned list clears the element's Wheel, which removes its wheel
    ''' assignment. It is handled here rather than in DWM_DragDrop because no slot name or page
    ''' applies.
    ''' </summary>
    Private Sub WMUnassigned_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles WMUnassigned.DragDrop
        Dim DroppedElement As Weltezo.Personality.WheelElement
        DroppedElement = e.Data.GetData(GetType(Weltezo.Personality.Attribute))
        If DroppedElement Is Nothing Then DroppedElement = e.Data.GetData(GetType(Weltezo.Personality.ModeAttribute))
        If Not DroppedElement Is Nothing Then
            ' Wheel is set to the empty string for both Attribute and ModeAttribute data, since
            ' both arrive here as a WheelElement.
            DroppedElement.Wheel = String.Empty
            LoadWheelMapping()
            LoadPearlWheelMapping()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same acceptance test as DWM_DragOver: an Attribute or a ModeAttribute payload
    ''' allows a move, anything else is refused.
    ''' </summary>
    Private Sub WMUnassigned_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles WMUnassigned.DragOver
        If e.Data.GetData(GetType(Weltezo.Personality.Attribute)) IsNot Nothing Or e.Data.GetData(GetType(Weltezo.Personality.ModeAttribute)) IsNot Nothing Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Writes the checkbox state back to the selected ModeAttribute. Any other selection, including
    ''' none, is left untouched. DWM_MouseDown and DWM_SelectedIndexChanged clear the selection
    ''' before resetting the box, so only a change for the current attribute is written.
    ''' </summary>
    Private Sub CustomChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomChk.CheckedChanged
        If TypeOf _WMSelectedAttribute Is ModeAttribute Then
            DirectCast(_WMSelectedAttribute, ModeAttribute).AllowCustomWheel = sender.Checked
        End If
    End Sub
    ''' <summary>
    ''' Keeps _WMSelectedAttribute and the custom-wheel box in step with selection changes in any WM
    ''' list, including changes made by keyboard.
    ''' </summary>
    Private Sub DWM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WMColour1.SelectedIndexChanged, _
                                                                                                                     WMControl1.SelectedIndexChanged, _
                                                                                                                     WMEffect1.SelectedIndexChanged, _
                                                                                                                     WMIntensity1.SelectedIndexChanged, _
                                                                                                                     WMSpecial1.SelectedIndexChanged, _
                                                                                                                     WMBeam1.SelectedIndexChanged, _
                                                                                                                     WMBeam2.SelectedIndexChanged, _
                                                                                                                     WMBeam3.SelectedIndexChanged, _
                                                                                                                     WMColour2.SelectedIndexChanged, _
                                                                                                                     WMControl2.SelectedIndexChanged, _
                                                                                                                     WMEffect2.SelectedIndexChanged, _
                                                                                                                     WMIntensity2.SelectedIndexChanged, _
                                                                                                                     WMSpecial2.SelectedIndexChanged, _
                                                                                                                     WMColour3.SelectedIndexChanged, _
                                                                                                                     WMControl3.SelectedIndexChanged, _
                                                                                                                     WMEffect3.SelectedIndexChanged, _
                                                                                                                     WMIntensity3.SelectedIndexChanged, _
                                                                                                                     WMSpecial3.SelectedIndexChanged, _
                                                                                                                     WMColour_Mix1.SelectedIndexChanged, _
                                                                                                                     WMColour_Mix2.SelectedIndexChanged, _
                                                                                                                     WMColour_Mix3.SelectedIndexChanged, _
                                                                                                                     WMGobo_11.SelectedIndexChanged, _
                                                                                                                     WMGobo_12.SelectedIndexChanged, _
                                                                                                                     WMGobo_13.SelectedIndexChanged, _
                                                                                                                     WMGobo_21.SelectedIndexChanged, _
                                                                                                                     WMGobo_22.SelectedIndexChanged, _
                                                                                                                     WMGobo_23.SelectedIndexChanged, _
                                                                                                                     WMTilt.SelectedIndexChanged, WMPan.SelectedIndexChanged, WMDimmer.SelectedIndexChanged, WMUnassigned.SelectedIndexChanged


        ' The same rules as DWM_MouseDown apply, so keyboard selection updates the custom-wheel
        ' box the same way a mouse press does.
        ' A selection cleared on leaving the list (as when CustomChk is clicked) keeps the box.
        If sender.SelectedItem Is Nothing Then Return
        ' Cleared before CustomChk is reset so CustomChk_CheckedChanged, which that reset
        ' triggers, cannot write False into the attribute that was selected before.
        _WMSelectedAttribute = Nothing
        CustomChk.Checked = False
        CustomChk.Enabled = False

        _WMSelectedAttribute = sender.SelectedItem

        If TypeOf _WMSelectedAttribute Is ModeAttribute Then
            If FilterOnOff.Checked Then
                CustomChk.Checked = DirectCast(_WMSelectedAttribute, ModeAttribute).AllowCustomWheel
                CustomChk.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows an R20Analyser as a modal dialog.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuD4Tools.Click
        Dim d4 As New R20Analyser
        d4.ShowDialog()
    End Sub

    ''' <summary>
    ''' Gives the fixture tree keyboard equivalents for delete, the context menu and rename. Any
    ''' other key is passed on to the control's default handling.
    ''' </summary>
    Private Sub FixtureTree_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FixtureTree.KeyDown
        ' Handled is set to True first and reset in Case Else, so only the three keys listed are
        ' consumed.
        e.Handled = True
        Dim k As Keys = e.KeyCode
        Select Case k
            Case Keys.Delete
                ' Delete goes through the same handler as the Edit menu's delete item, with no
                ' sender or arguments.
                EDelete_Click(Nothing, Nothing)
            Case Keys.Apps
                Dim selNode As TreeNode = FixtureTree.SelectedNode
                If Not selNode Is Nothing Then
                    ' The Apps (menu) key fakes a right-button MouseUp 2 pixels inside the
                    ' bottom-right corner of the selected node's bounds. This lands on the node,
                    ' so the mouse context-menu code runs for it and the menu opens beside it.
                    Me.FixtureTree_MouseUp(sender, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Right, 1, selNode.Bounds.Right - 2, selNode.Bounds.Bottom - 2, 0))
                End If
            Case Keys.F2
                'Rename if possible
                If Not FixtureTree.SelectedNode Is Nothing Then FixtureTree.SelectedNode.BeginEdit()
            ' Keys not handled above keep their default behaviour, such as arrow navigation.
            Case Else
                e.Handled = False
        End Select

    End Sub

    ''' <summary>
    ''' Mirrors the Pearl filter box onto FilterOnOff, whose handler applies the mode check and
    ''' reloads the mappings.
    ''' </summary>
    Private Sub PearlFilterOnOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PearlFilterOnOff.CheckedChanged
        FilterOnOff.Checked = sender.Checked
    End Sub

    ''' <summary>
    ''' Makes each function's DisplayText exactly 14 characters, padding short texts with spaces and
    ''' cutting long ones. For example, "Open" becomes "Open" followed by 10 spaces, and "Strobe
    ''' fast random" becomes "Strobe fast ra". Only the selected rows are changed, or every row when
    ''' none is selected.
    ''' </summary>
    Private Sub btn_LinePad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LinePad.Click

        Dim myFuncntions As BindingList(Of [Function])
        Dim i As Integer
        Dim hitSelection As Boolean = False

        ' The grid's source is read as a BindingList of functions, so the row index i and the list
        ' index refer to the same function.
        myFuncntions = ValuesGrd.DataSource

        If Not myFuncntions Is Nothing Then

            For i = 0 To myFuncntions.Count - 1
                If ValuesGrd.IsSelected(i) Then
                    ' Padding before Substring keeps Substring(0, 14) in range for texts shorter
                    ' than 14 characters.
                    myFuncntions(i).DisplayText = myFuncntions(i).DisplayText.PadRight(14).Substring(0, 14)
                    hitSelection = True
                End If
            Next

            ' hitSelection is set only when at least one row was selected, so with no selection
            ' the whole list is padded.
            If Not hitSelection Then

                For i = 0 To myFuncntions.Count - 1
                    myFuncntions(i).DisplayText = myFuncntions(i).DisplayText.PadRight(14).Substring(0, 14)
                Next

            End If

            ' The grid is repainted so the changed texts show at once.
            ValuesGrd.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Clears the selection of any Pearl or WM list that loses focus, so at most the focused list
    ''' shows a highlighted item.
    ''' </summary>
    Private Sub PWM_FocusLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PWM_B1_W1.Leave, _
                                                                                                      PWM_B2_W1.Leave, _
                                                                                                      PWM_B3_W1.Leave, _
                                                                                                      PWM_B4_W1.Leave, _
                                                                                                      PWM_B5_W1.Leave, _
                                                                                                      PWM_B6_W1.Leave, _
                                                                                                      PWM_B7_W1.Leave, _
                                                                                                      PWM_B8_W1.Leave, _
                                                                                                      PWM_B9_W1.Leave, _
                                                                                                      PWM_B10_W1.Leave, _
                                                                                                      PWM_B1_W2.Leave, _
                                                                                                      PWM_B2_W2.Leave, _
                                                                                                      PWM_B3_W2.Leave, _
                                                                                                      PWM_B4_W2.Leave, _
                                                                                                      PWM_B5_W2.Leave, _
                                                                                                      PWM_B6_W2.Leave, _
                                                                                                      PWM_B7_W2.Leave, _
                                                                                                      PWM_B8_W2.Leave, _
                                                                                                      PWM_B9_W2.Leave, _
                                                                                                      PWM_B10_W2.Leave, _
                                                                                                      WMColour3.Leave, _
                                                                                                      WMControl3.Leave, _
                                                                                                      WMEffect3.Leave, _
                                                                                                      WMIntensity3.Leave, _
                                                                                                      WMSpecial3.Leave, _
                                                                                                      WMColour1.Leave, _
                                                                                                      WMControl1.Leave, _
                                                                                                      WMEffect1.Leave, _
                                                                                                      WMIntensity1.Leave, _
                                                                                                      WMSpecial1.Leave, _
                                                                                                      WMBeam1.Leave, _
                                                                                                      WMBeam2.Leave, _
                                                                                                      WMBeam3.Leave, _
                                                                                                      WMColour2.Leave, _
                                                                                                      WMControl2.Leave, _
                                                                                                      WMEffect2.Leave, _
                                                                                                      WMIntensity2.Leave, _
                                                                                                      WMSpecial2.Leave, _
                                                                                                      WMColour_Mix1.Leave, _
                                                                                                      WMColour_Mix2.Leave, _
                                                                                                      WMColour_Mix3.Leave, _
                                                                                                      WMGobo_11.Leave, _
                                                                                                      WMGobo_12.Leave, _
                                                                                                      WMGobo_13.Leave, _
                                                                                                      WMGobo_21.Leave, _
                                                                                                      WMGobo_22.Leave, _
                                                                                                      WMGobo_23.Leave, _
                                                                                                      WMTilt.Leave, WMPan.Leave, WMDimmer.Leave, WMUnassigned.Leave

        ' ClearSelected raises SelectedIndexChanged with SelectedItem Nothing.
        ' DWM_SelectedIndexChanged ignores that, so the custom-wheel box keeps the state it had
        ' before the list lost focus.
        DirectCast(sender, ListBox).ClearSelected()

    End Sub

End Class
