' Lets the personality editor's lists feed its fixture tree, saves and opens personality files,
' rebuilds the tree from the loaded Fixture, spreads DMX ranges over functions, and tracks which
' tree nodes are selected. Each source list calls PreDrag on mouse down and StartDrag on mouse
' move, so a drag can only begin after a press has been recorded. Double-click and Enter both end
' in AddToTree, which receives the focused item's Data and a target tree node. LoadFixtureTree
' tags each model collection with its node through SetTag, and the attribute handlers later find
' that node again through GetTag. The mouse handlers share _FixtureTreeSelected, _ContextNode and
' dragBoxFromMouseDown.
Imports System.ComponentModel
Imports Weltezo.General.ExceptionHandling
Imports Weltezo.Personality.Builder.Extensions
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality
Imports Weltezo.Personality.Converters
Imports Weltezo.Personality.Builder.Editors

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cleared whenever the tree is rebuilt, because the previous mode's nodes no longer exist.
    ''' </summary>
    Private WithEvents CurrentMode As Weltezo.Personality.Mode
    ''' <summary>
    ''' Each successful D4 save adds the written file here; other export formats do not.
    ''' </summary>
    Private WithEvents RecentFiles As RecentFilesCls

#Region "        Lists"


#Region "        Click, Drag & Drop"
    ''' <summary>
    ''' All seven function lists share one drag path; sender is passed on so PreDrag and StartDrag
    ''' act on the list that was actually pressed.
    ''' </summary>
    Private Sub FunctionsLst_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    GLst.MouseDown, _
    SLst.MouseDown, _
    ELst.MouseDown, _
    BLst.MouseDown, _
    CLst.MouseDown, _
    PLst.MouseDown, _
    ILst.MouseDown
        PreDrag(sender, e)
    End Sub
    Private Sub FunctionsLst_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    GLst.MouseMove, _
    SLst.MouseMove, _
    ELst.MouseMove, _
    BLst.MouseMove, _
    CLst.MouseMove, _
    PLst.MouseMove, _
    ILst.MouseMove
        StartDrag(sender, e)
    End Sub


    ''' <summary>
    ''' sender is typed Object, so FocusedItem and Data are resolved late-bound at run time.
    ''' AttributeList is left out here because its own handlers always insert under the Attributes
    ''' root rather than the selected node.
    ''' </summary>
    Private Sub TemplateList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentFuncLst.DoubleClick, HistoriesList.DoubleClick, PalettesLst.DoubleClick, MacroList.DoubleClick, SwatchEditor.DoubleClick
        AddToTree(FixtureTree.SelectedNode, sender.FocusedItem.Data)
    End Sub


    Private Sub TemplateLists_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CurrentFuncLst.MouseDown, HistoriesList.MouseDown, PalettesLst.MouseDown, MacroList.MouseDown, SwatchEditor.MouseDown, AttributeList.MouseDown
        PreDrag(sender, e)
    End Sub

    Private Sub TeplateLists_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CurrentFuncLst.MouseMove, HistoriesList.MouseMove, PalettesLst.MouseMove, MacroList.MouseMove, SwatchEditor.MouseMove, AttributeList.MouseMove
        StartDrag(sender, e)
    End Sub


    ''' <summary>
    ''' KeyPress reports Enter as the carriage-return character, which is why Keys.Enter is compared
    ''' through ChrW.
    ''' </summary>
    Private Sub TemplateList_ReturnKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CurrentFuncLst.KeyPress, HistoriesList.KeyPress, PalettesLst.KeyPress, MacroList.KeyPress, SwatchEditor.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            AddToTree(FixtureTree.SelectedNode, sender.FocusedItem.Data)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Save, this always shows the dialog, and the chosen filter decides the output format
    ''' rather than the file extension.
    ''' </summary>
    Sub MenuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveAs.Click
        SaveFileDlg.DefaultExt = "d4"
        SaveFileDlg.Filter = "D4 Personality|*.d4|Azure/Pearl/Sapphire Personality|*.R20|Weltezo Visualiser Extension|*.vis"
        SaveFileDlg.FilterIndex = 1

        'Check there is a fixture to save
        If Fixture Is Nothing Then
            MsgBox("You must first create a new fixture from the file menu before saving.", MsgBoxStyle.OkOnly, "Saving Fixture")
            Return
        End If

        ' Pre-fills the dialog with the current file name. For a fixture never saved, the name
        ' becomes Company_Name.d4. For example, an empty Company and Name "Spot" give
        ' "Unknown_Spot.d4", and "Unknown" is also written back into the fixture.
        SaveFileDlg.FileName = IO.Path.GetFileName(Fixture.FileName)
        If String.IsNullOrEmpty(SaveFileDlg.FileName) Then
            If String.IsNullOrEmpty(Fixture.Company) Then Fixture.Company = "Unknown"
            SaveFileDlg.FileName = String.Format("{0}_{1}.d4", Fixture.Company, Fixture.Name)
        End If

        If SaveFileDlg.ShowDialog() = DialogResult.OK Then
            ' FilterIndex is 1-based and follows the filter string order: 1 is D4, 2 is R20 and 3
            ' is the visualiser extension. Only D4 changes Fixture.FileName.
            Select Case SaveFileDlg.FilterIndex
                Case 1
                    Fixture.FileName = SaveFileDlg.FileName

                    Try
                        ' On failure the handler exits before the wheel mapping and the
                        ' recent-files entry, so neither records a file that was not written.
                        Fixture.Save(True, True, True)
                    Catch ex As Exception
                        MessageBox.Show("There was an error saving the personality file.", "Personality Builder", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' The wheel mapping goes beside the personality with the same base name, so
                    ' Spot.d4 gets Spot.pwm.
                    If PersonalityHelper.SaveWheelMapping Then PearlMapping.Save(New IO.FileInfo(IO.Path.ChangeExtension(Fixture.FileName, ".pwm")))
                    RecentFiles.Add(New IO.FileInfo(SaveFileDlg.FileName))

                Case 2
                    ' The R20 export receives the wheel mapping; the visualiser export below is
                    ' built without it.
                    Dim R20Dlg As New R20Dialog(Fixture, SaveFileDlg.FileName, R20Dialog.DialogTypes.R20, PearlMapping)
                    R20Dlg.ShowDialog()

                Case 3
                    Dim VisDlg As New R20Dialog(Fixture, SaveFileDlg.FileName, R20Dialog.DialogTypes.VisExtension)
                    VisDlg.ShowDialog()

            End Select
        End If

    End Sub

    Private Sub SaveFileDlg_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDlg.FileOk

    End Sub


    ''' <summary>
    ''' The control is passed by name rather than through sender, which gives the same result
    ''' because only ModesList is handled.
    ''' </summary>
    Private Sub ModesList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ModesList.MouseDown
        PreDrag(ModesList, e)
    End Sub
    Private Sub ModesList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ModesList.MouseMove
        StartDrag(ModesList, e)
    End Sub


    Private Sub PhysicalList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PhysicalList.MouseDown
        PreDrag(PhysicalList, e)
    End Sub
    Private Sub PhysicalList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PhysicalList.MouseMove
        StartDrag(PhysicalList, e)
    End Sub
#End Region 'Drag & Drop


    ''' <summary>
    ''' The edit starts out cancelled, so an empty label, or a node that is not a FixtureNode, keeps
    ''' the old text. The edit is only accepted once both checks pass.
    ''' </summary>
    Private Sub FixtureTree_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles FixtureTree.AfterLabelEdit

        Try
            e.CancelEdit = True
            Dim MyFixtureNode = TryCast(e.Node, FixtureNode)
            If Not String.IsNullOrEmpty(e.Label) AndAlso MyFixtureNode IsNot Nothing Then
                e.CancelEdit = False

                'Check that the name has changed to stop a rebind having to occur
                If e.Label <> MyFixtureNode.Data.Name Then
                    MyFixtureNode.Data.Name = e.Label
                    PropertyGrid.Refresh()

                    ' Renaming an attribute also calls RefreshCreated. Other renames only refresh
                    ' the property grid.
                    If TypeOf MyFixtureNode.Data Is Attribute Then
                        RefreshCreated()
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionManager.LogException(ex, TraceEventType.Error)
        End Try

    End Sub


    Private Sub CreatedList_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CreatedList.MouseDown
        PreDrag(CreatedList, e)
    End Sub
    Private Sub CreatedList_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CreatedList.MouseMove
        StartDrag(CreatedList, e)
    End Sub

    ''' <summary>
    ''' Opening goes ahead only when CheckSave returns True, and then only if the user confirms the
    ''' open dialog.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        OpenFileDlg.DefaultExt = "d4"
        OpenFileDlg.Filter = "D4 Personality|*.d4|R20 Personality|*.r20"
        OpenFileDlg.FilterIndex = 1

        If CheckSave() Then
            If OpenFileDlg.ShowDialog() = DialogResult.OK Then
                LoadFile(New IO.FileInfo(OpenFileDlg.FileName))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from Fixture and clears CreatedList and CurrentFuncLst. It then
    ''' tries to reselect the previously selected node by walking its old full path one segment at a
    ''' time. With no Fixture, the tree and both lists are simply left empty.
    ''' </summary>
    Private Sub LoadFixtureTree()
        Dim curSelect As String = Nothing

        Dim myColourConverter As New ColorConverter

        If FixtureTree.SelectedNode IsNot Nothing Then
            curSelect = FixtureTree.SelectedNode.FullPath
        End If

        FixtureTree.Nodes.Clear()
        CreatedList.Clear()
        CurrentFuncLst.Clear()

        If Fixture IsNot Nothing Then
            'Personalities
            Dim FixtureItem As New FixtureNode(String.Empty, "Root", Fixture)
            FixtureItem.ImageKey = "Fixture"
            FixtureItem.SelectedImageKey = "Fixture"
            FixtureTree.Nodes.Add(FixtureItem)
            ' SetTag links each model object to its tree node. The handlers below rely on GetTag
            ' returning these nodes, so they are only valid after this method has run.
            Fixture.SetTag(FixtureItem)
            Dim NewFixtureNode As FixtureNode

            NewFixtureNode = New FixtureNode("History", "HistoryRoot", Fixture, Fixture.History)
            NewFixtureNode.ImageKey = "History"
            NewFixtureNode.SelectedImageKey = "History"
            Fixture.History.SetTag(NewFixtureNode)
            FixtureItem.Nodes.Add(NewFixtureNode)

            'Manual
            NewFixtureNode = New FixtureNode("Manual", "Manual", Fixture.Manual)
            NewFixtureNode.ImageKey = "Manual"
            NewFixtureNode.SelectedImageKey = "Manual"
            Fixture.Manual.SetTag(NewFixtureNode)
            FixtureItem.Nodes.Add(NewFixtureNode)

            'Physicals
            NewFixtureNode = New FixtureNode("Physical", "Physical", Fixture.Physical)
            NewFixtureNode.ImageKey = "Physical"
            NewFixtureNode.SelectedImageKey = "Physical"
            Fixture.Physical.SetTag(NewFixtureNode)
            FixtureItem.Nodes.Add(NewFixtureNode)


            'Attributes
            Dim NewAtributeNode As New AttributeListTreeBinding("Attributes", "AttributeRoot", Fixture, Nothing, FixtureTree.ImageList)
            ' The attribute collection is attached through Children instead of the constructor,
            ' unlike the other binding nodes.
            NewAtributeNode.Children = Fixture.Attributes
            NewAtributeNode.ImageKey = "Attribute"
            NewAtributeNode.SelectedImageKey = "Attribute"
            Fixture.Attributes.SetTag(NewAtributeNode)
            FixtureItem.Nodes.Add(NewAtributeNode)

            'Modes
            NewFixtureNode = New ModeListTreeBinding("Modes", "ModesRoot", Fixture, Fixture.Modes, FixtureTree.ImageList)
            NewFixtureNode.ImageKey = "Mode"
            NewFixtureNode.SelectedImageKey = "Mode"
            Fixture.Modes.SetTag(NewFixtureNode)
            FixtureItem.Nodes.Add(NewFixtureNode)

            'Macros
            NewFixtureNode = New MacroListTreeBinding("Macros", "MacrosRoot", Fixture, Fixture.Macros)
            NewFixtureNode.ImageKey = "Macro"
            NewFixtureNode.SelectedImageKey = "Macro"
            Fixture.Macros.SetTag(NewFixtureNode)
            FixtureItem.Nodes.Add(NewFixtureNode)

            'Palettes
            NewFixtureNode = New PaletteGroupTreeBinding("Palettes", "PalettesRoot", Fixture, Fixture.Palettes)
            NewFixtureNode.ImageKey = "Palette"
            NewFixtureNode.SelectedImageKey = "Palette"
            Fixture.Palettes.SetTag(NewFixtureNode)
            FixtureItem.Nodes.Add(NewFixtureNode)


            ' The values grid is emptied along with CurrentMode so it shows no functions from
            ' nodes that have just been discarded.
            CurrentMode = Nothing
            InfoDisplay.LoadDMXValues(ValuesGrd, Nothing)
            FixtureTree.Refresh()
            FixtureItem.Expand()
            Dim FoundNode As TreeNode = FixtureItem

            If Not String.IsNullOrEmpty(curSelect) Then
                ' Strips the root's path and separator, so with a backslash separator the old path
                ' "<root>\Modes\Mode 1" becomes "Modes\Mode 1". The loop then matches "Modes"
                ' first and "Mode 1" second.
                curSelect = curSelect.Replace(FixtureItem.FullPath & FixtureTree.PathSeparator, String.Empty)
                Do While Not String.IsNullOrEmpty(curSelect)
                    Dim curIndex As Integer = curSelect.IndexOf(FixtureTree.PathSeparator)
                    Dim NextStep As String = Nothing
                    If curIndex > -1 Then
                        NextStep = curSelect.Substring(0, curIndex)
                        curSelect = curSelect.Substring(curIndex + 1)
                    Else
                        NextStep = curSelect
                        curSelect = String.Empty
                    End If

                    ' Segments are compared by node text, and the first matching child wins.
                    ' Continue Do moves on to the next segment. If a segment finds no match, Exit
                    ' Do stops the walk, leaving FoundNode at the deepest ancestor that still
                    ' exists.
                    For Each NextNode As TreeNode In FoundNode.Nodes
                        If NextNode.Text = NextStep Then
                            FoundNode = NextNode
                            Continue Do
                        End If
                    Next
                    Exit Do
                Loop
            End If
            ' If no segment matched, or nothing was selected before, the root ends up selected.
            FixtureTree.SelectedNode = FoundNode

            'Add to swatch editor
            SwatchEditor.Personality = Fixture
        End If

    End Sub


    Private Sub SaveMnu(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Save()
    End Sub


    ''' <summary>
    ''' Returns True only when the file was written. It returns False when there is no fixture, when
    ''' the dialog is cancelled, or when Fixture.Save throws. The dialog appears only for a fixture
    ''' without a FileName, and FilterIndex is never read here, so the path is always written
    ''' through Fixture.Save.
    ''' </summary>
    Private Function Save() As Boolean
        'Set the default file extension
        SaveFileDlg.DefaultExt = "d4"

        'Set the file filter
        SaveFileDlg.Filter = "D4 Personality|*.d4|Azure/Pearl/Sapphire Personality|*.R20|Weltezo Visualiser Extension|*.vis"
        SaveFileDlg.FilterIndex = 1

        'Check there is a fixture to save
        If Fixture Is Nothing Then
            MsgBox("You must first create a new fixture from the file menu before saving.", MsgBoxStyle.OkOnly, "Saving Fixture")
            Return False
        End If
        If String.IsNullOrEmpty(Fixture.FileName) Then
            If String.IsNullOrEmpty(Fixture.Company) Then Fixture.Company = "Unknown"
            SaveFileDlg.FileName = String.Format("{0}_{1}.d4", Fixture.Company, Fixture.Name)
            If SaveFileDlg.ShowDialog() = DialogResult.OK Then
                Fixture.FileName = SaveFileDlg.FileName
            Else
                Return False
            End If
        End If

        Try
            Fixture.Save(True, True, True)
        Catch ex As Exception
            MessageBox.Show("There was an error saving the personality file.", "Personality Builder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        If PersonalityHelper.SaveWheelMapping Then PearlMapping.Save(New IO.FileInfo(IO.Path.ChangeExtension(Fixture.FileName, ".pwm")))
        RecentFiles.Add(New IO.FileInfo(Fixture.FileName))

        Return True

    End Function


    ''' <summary>
    ''' Always targets the Attributes root node that SetTag recorded in LoadFixtureTree, whatever is
    ''' selected in the tree. Does nothing until a fixture exists.
    ''' </summary>
    Private Sub AttributeList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AttributeList.DoubleClick
        If Fixture Is Nothing Then Return
        AddToTree(Fixture.Attributes.GetTag, sender.FocusedItem.Data)
    End Sub
    Private Sub AttributeList_ReturnKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AttributeList.KeyPress
        If Fixture Is Nothing Then Return
        If e.KeyChar = ChrW(Keys.Enter) Then
            AddToTree(Fixture.Attributes.GetTag, sender.FocusedItem.Data)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the selected node is not a FixtureNode, because TryCast yields Nothing.
    ''' </summary>
    Private Sub CreatedList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreatedList.DoubleClick
        Dim MyFixtureNode As FixtureNode

        MyFixtureNode = TryCast(FixtureTree.SelectedNode, FixtureNode)
        If MyFixtureNode IsNot Nothing Then

            'If the mode attribute is selected use the parent node as this is where we want to add to
            If TypeOf MyFixtureNode.Data Is Attribute OrElse TypeOf MyFixtureNode.Data Is ModeAttribute Then
                If MyFixtureNode.Parent IsNot Nothing Then
                    MyFixtureNode = MyFixtureNode.Parent
                End If
            End If
            AddToTree(MyFixtureNode, sender.FocusedItem.Data)
        End If
    End Sub
    ''' <summary>
    ''' Enter reuses the double-click path, but only while a tree node is selected.
    ''' </summary>
    Private Sub CreatedList_ReturnKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CreatedList.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) AndAlso FixtureTree.SelectedNode IsNot Nothing Then
            CreatedList_DoubleClick(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub FunctionsLst_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    GLst.DoubleClick, _
    SLst.DoubleClick, _
    ELst.DoubleClick, _
    CLst.DoubleClick, _
    BLst.DoubleClick, _
    ILst.DoubleClick, _
    PLst.DoubleClick
        ' CType requires the selected node to be a FixtureNode; any other TreeNode makes it throw.
        If FixtureTree.SelectedNode IsNot Nothing Then
            Dim FixtureItem As FixtureNode = CType(FixtureTree.SelectedNode, FixtureNode)

            ' With a function selected, the insert goes to its parent, so the new function lands
            ' next to it.
            If TypeOf FixtureItem.Data Is [Function] Then
                If FixtureItem.Parent IsNot Nothing Then
                    FixtureItem = FixtureItem.Parent
                End If
            End If

            AddToTree(FixtureItem, sender.FocusedItem.Data)
        End If
    End Sub
    Private Sub FunctionsLst_ReturnKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    GLst.KeyPress, _
    SLst.KeyPress, _
    ELst.KeyPress, _
    CLst.KeyPress, _
    BLst.KeyPress, _
    ILst.KeyPress, _
    PLst.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) AndAlso FixtureTree.SelectedNode IsNot Nothing Then
            FunctionsLst_DoubleClick(sender, EventArgs.Empty)
        End If
    End Sub
#End Region 'Lists

    ''' <summary>
    ''' Parsing uses the first row of the values grid for its resolution. The null-conditional index
    ''' passes Nothing when the grid has no data source. Setting Text to 0 stores "0" and raises
    ''' TextChanged once more, this time with that value.
    ''' </summary>
    Private Sub AssignStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignStart.TextChanged
        If AssignStart.Text <> String.Empty Then
            Try
                ' ResolutionConverter throws for text that is not a DMX value in the current display
                ' format, which sets Err.Number to 13. Other failures are only logged.
                Dim TextAsInteger As Integer = ResolutionConverter.ParseString(CType(ValuesGrd.DataSource, IList)?(0), AssignStart.Text)
                If TextAsInteger < 0 Then
                    MsgBox("DMX Start Value must not be negative", MsgBoxStyle.OkOnly, "Assign DMX Value")
                    AssignStart.Text = 0
                End If
            Catch ex As Exception
                ExceptionManager.LogException(ex, TraceEventType.Error)
                If Err.Number = 13 Then 'Check for type mismatch
                    MsgBox("The value you entered is invalid. Value must be a valid DMX value.", MsgBoxStyle.OkOnly, "Assign DMX Values")
                End If
                AssignStart.Text = 0
            End Try
        End If
    End Sub

    Private Sub AssignEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignEnd.TextChanged
        If AssignEnd.Text <> String.Empty Then
            Try
                ' ResolutionConverter throws for text that is not a DMX value in the current display
                ' format, which sets Err.Number to 13. Other failures are only logged.
                Dim TextAsInteger As Integer = ResolutionConverter.ParseString(CType(ValuesGrd.DataSource, IList)?(0), AssignEnd.Text)
                If TextAsInteger < 0 Then
                    MsgBox("DMX End Value must not be negative", MsgBoxStyle.OkOnly, "Assign DMX Value")
                    AssignEnd.Text = 0
                End If
            Catch ex As Exception
                ExceptionManager.LogException(ex, TraceEventType.Error)
                If Err.Number = 13 Then 'Check for type mismatch
                    MsgBox("The value you entered is invalid. Value must be a valid DMX value.", MsgBoxStyle.OkOnly, "Assign DMX Values")
                End If
                AssignEnd.Text = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Collects the selected grid rows in order, growing the array by one for each, with j counting
    ''' them. With fewer than two rows selected, the whole list is used instead.
    ''' </summary>
    Private Sub AssignBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignBut.Click
        Dim selects() As [Function] = Nothing
        Dim Values As BindingList(Of [Function]) = ValuesGrd.DataSource
        Dim i As Integer, j As Integer
        If Values Is Nothing OrElse Values.Count = 0 Then Return
        For i = 0 To Values.Count - 1
            If ValuesGrd.IsSelected(i) Then
                ReDim Preserve selects(j)
                selects(j) = Values(i)
                j = j + 1
            End If
        Next

        'Find max DMX Value
        Dim MaxDMX As Integer = CType(Values(0).Parent, Attribute).GetMaxDmxValue
        Dim BeginValue As Integer
        Dim EndValue As Integer

        'Get the begin and end values
        Try
            ' Unparseable text falls back to the widest range: start 0 and end MaxDMX.
            BeginValue = ResolutionConverter.ParseString(Values(0), AssignStart.Text)
        Catch
            BeginValue = 0
        End Try

        Try
            EndValue = ResolutionConverter.ParseString(Values(0), AssignEnd.Text)
        Catch
            EndValue = MaxDMX
        End Try

        'Make sure we do not go out of range 0.._MaxDMX
        BeginValue = Math.Min(Math.Max(BeginValue, 0), MaxDMX)
        EndValue = Math.Min(Math.Max(EndValue, 0), MaxDMX)
        Dim SingleValue As Boolean = AssignOneChk.Checked

        'Prevent changed from raising events again for each excistent item.
        Dim OldRaiseListChangedEventsState As Boolean = Values.RaiseListChangedEvents
        Try
            Values.RaiseListChangedEvents = False

            If j > 1 Then
                AutoAssign(selects, BeginValue, EndValue, SingleValue)
            Else
                'Assign to all
                ReDim selects(Values.Count - 1)
                For i = 0 To Values.Count - 1
                    selects(i) = Values(i)
                Next
                AutoAssign(selects, BeginValue, EndValue, SingleValue)
            End If
        Finally
            Values.RaiseListChangedEvents = OldRaiseListChangedEventsState
            Values.ResetBindings()
        End Try

    End Sub
    ''' <summary>
    ''' Splits StartValue..EndValue into equal consecutive steps, one per function. Integer division
    ''' truncates, so any remainder at the top is left unassigned. For example, 0..255 over 4 gives
    ''' a step of (255-0-3)\4+1 = 64 and ranges 0-63, 64-127, 128-191, 192-255. By contrast, 0..9
    ''' over 3 gives a step of 3 and ranges 0-2, 3-5, 6-8. Callers always pass at least one
    ''' function, so Length is never zero.
    ''' </summary>
    Private Sub AutoAssign(ByVal Functions() As [Function], ByVal StartValue As Integer, ByVal EndValue As Integer, ByVal SingleValue As Boolean)
        Dim DiffValue As Integer
        If EndValue < StartValue Then
            ' Descending case, mirrored: 255..0 over 4 gives (0-255+3)\4-1 = -64, so the ranges
            ' are 255-192, 191-128 and so on.
            DiffValue = (EndValue - StartValue + (Functions.Length - 1)) \ Functions.Length - 1
        Else
            DiffValue = (EndValue - StartValue - (Functions.Length - 1)) \ Functions.Length + 1
        End If
        Dim CS As Integer = StartValue
        For Each F As [Function] In Functions
            ' With SingleValue, each function gets a single DMX value at the start of its step,
            ' such as 0, 64, 128 and 192.
            If SingleValue Then
                F.DMXStart = CS
                F.DMXEnd = CS
                CS += DiffValue
            Else
                F.DMXStart = CS
                CS += DiffValue
                ' Subtracting the sign ends each range just before the next start, in either
                ' direction.
                F.DMXEnd = CS - Math.Sign(DiffValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hit-tests the click. Clicking empty space, or a node that is not a FixtureNode, clears the
    ''' drag box so a following mouse move cannot start a drag.
    ''' </summary>
    Private Sub FixtureTree_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FixtureTree.MouseDown
        Dim MyFixtureNode = TryCast(FixtureTree.GetNodeAt(New Point(e.X, e.Y)), FixtureNode)

        'Select multi node if we click something else
        If MyFixtureNode Is Nothing Then
            dragBoxFromMouseDown = Rectangle.Empty
            Exit Sub
        End If

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                'Selecting and moving
                Select Case MyFixtureNode.Type
                    Case "Function"
                        FixtureTreeMultiSelect(MyFixtureNode)
                        _ContextNode = MyFixtureNode
                        Dim dragSize As Size = SystemInformation.DragSize
                        ' Centres a box of the system drag size on the click point, so a 4x4 drag
                        ' size at (100,50) gives a box from (98,48). Movement inside this box does
                        ' not count as a drag.
                        dragBoxFromMouseDown = New Rectangle(New Point(CInt(e.X - CDbl(dragSize.Width) / 2), CInt(e.Y - CDbl(dragSize.Height) / 2)), dragSize)
                    Case "ModeAttribute"
                        FixtureTreeMultiSelect(MyFixtureNode)
                    Case "Attribute"
                        FixtureTreeSelect(MyFixtureNode, False)
                    Case "Mode"
                        _ContextNode = MyFixtureNode
                        Dim dragSize As Size = SystemInformation.DragSize
                        dragBoxFromMouseDown = New Rectangle(New Point(CInt(e.X - CDbl(dragSize.Width) / 2), CInt(e.Y - CDbl(dragSize.Height) / 2)), dragSize)
                        FixtureTreeSelect(MyFixtureNode, False)
                    Case Else
                        FixtureTreeSelect(MyFixtureNode, False)
                End Select

            ' A right-click on a node that is already selected keeps the whole selection. A
            ' right-click on any other node replaces the selection with that node alone.
            Case Windows.Forms.MouseButtons.Right
                If Not FixtureTreeSelected(MyFixtureNode) Then
                    FixtureTreeSelect(MyFixtureNode, False)
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Membership is checked by the node's model object, not the node itself, so a node rebuilt for
    ''' the same object still counts as selected.
    ''' </summary>
    Private Function FixtureTreeSelected(ByVal Node As FixtureNode) As Boolean
        If _FixtureTreeSelected.IndexOf(Node.Data) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Without AddToSelected the previous selection is cleared first. Adding a node that is already
    ''' selected changes nothing.
    ''' </summary>
    Private Sub FixtureTreeSelect(ByVal Node As FixtureNode, ByVal AddToSelected As Boolean)
        If Not AddToSelected Then FTClearSelected()
        If Not FixtureTreeSelected(Node) Then
            'Not Already Selected
            _FixtureTreeSelected.Add(Node.Data)
            ' Once there is more than one entry, the node of the entry added just before this one
            ' is shaded LightGray. GetTag finds that node through the link SetTag recorded.
            If _FixtureTreeSelected.Count > 1 Then
                TagExtension.GetTag(_FixtureTreeSelected(_FixtureTreeSelected.Count - 2)).BackColor = Color.LightGray
            End If
        End If

    End Sub

End Class
