' Main-form logic for the attribute values grid, the fixture library and the mode cells grid.
' FuncsFromID resolves functions through condition trees. The two DMX buttons fill range ends or
' starts from their neighbours within the attribute's maximum. MenuSaveLibrary_Click saves into a
' folder found by GetPersonalityLibraryPath and, when SaveWheelMapping is on, also writes a .pwm
' file beside it. ChkRkey maps a registry string to 0, 1 or 2, and FeatureDisable hides features
' for levels 0 and 1. LoadCellTab must run each time the current mode changes, so that CellTabMode
' and its ListChanged subscription follow that mode.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Windows
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Resources
Imports Microsoft.Win32
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality.D4Exchange
Imports Weltezo.Personality.Builder.Extensions
Imports Weltezo.Personality.Builder.Templates
Imports Weltezo.Personality.D4Exchange.Extensions
Imports Weltezo.Personality.Conditions
Imports Personality_Builder.Wheels
Imports Personality_Builder.Profile


Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

#Region " Local variables "

    Private Structure SSwatchInfo
        Dim Filename As String
    End Structure

#End Region

    ''' <summary>
    ''' Gathers the functions whose condition trees mention the given function ID. The result is a
    ''' deferred query, so it is evaluated only when the caller enumerates it. The attribute is
    ''' passed ByRef but never reassigned.
    ''' </summary>
    Private Function FuncsFromID(ByVal ID As Integer, ByRef attribute As Weltezo.Personality.Attribute) As IEnumerable(Of Weltezo.Personality.Function)

        Dim functions As IEnumerable(Of Weltezo.Personality.Function) = Enumerable.Empty(Of Weltezo.Personality.Function)()

        ' find the condition trees that contain this particular function ID
        For Each cond As Condition In attribute.Conditions.FindFromFunction(ID)

            ' each condition only uses one attribute so find the function that necessitated this branch
            Dim attributes = cond.GetConditionAttributes()
            ' A condition that combines several attributes, or none, cannot be traced to one
            ' function, so it adds nothing to the result.
            If attributes.Count = 1 Then

                Dim attrib = Fixture.LookupAttribute(attributes.First())
                Dim possibleFunctions = attrib.Functions

                ' find the function that matches for the supplied ID
                functions = functions.Concat(possibleFunctions.Where(Function(func) cond.Execute(Function(attribId) func.Id)))

            End If

        Next

        ' Distinct removes a function that matched through more than one condition.
        Return functions.Distinct()

    End Function

    ''' <summary>
    ''' Returns the first match, or Nothing when no condition matches the ID.
    ''' </summary>
    Private Function FuncFromID(ByVal ID As Integer, ByRef attribute As Weltezo.Personality.Attribute) As Weltezo.Personality.Function

        Return FuncsFromID(ID, attribute).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Sets each function's DMX end to one below the next row's start, and sets the last row's end
    ''' to the attribute maximum. For example, starts 0, 64 and 128 with a maximum of 255 give ends
    ''' 63, 127 and 255. Only starts are read, so the order of the rows in the loop does not change
    ''' the result.
    ''' </summary>
    Private Sub btn_EndFromStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_EndFromStart.Click

        Dim funcs As BindingList(Of Weltezo.Personality.Function)
        Dim idx As Integer
        Dim bOneSelected As Boolean = False

        ' The data source is converted implicitly, so a grid bound to anything other than a
        ' function BindingList throws here.
        funcs = ValuesGrd.DataSource

        If funcs IsNot Nothing AndAlso funcs.Count <> 0 Then

            ' Get the max and min values for this attribute
            Dim NumDmx As Integer = CType(funcs(0).Parent, Weltezo.Personality.Attribute).GetMaxDmxValue()

            ' Loop through all rows and set the DMX End Value based upon the NEXT Start Value
            For idx = 0 To funcs.Count - 1

                If ValuesGrd.IsSelected(idx) Then
                    If Not (idx = funcs.Count - 1) Then
                        ' The result is clamped to 0..NumDmx. A following start of 0 gives an end
                        ' of 0 rather than -1.
                        funcs(idx).DMXEnd = Math.Min(Math.Max(funcs(idx + 1).DMXStart - 1, 0), NumDmx)
                    Else
                        funcs(idx).DMXEnd = NumDmx
                    End If

                    bOneSelected = True
                End If
            Next

            ' When no row is selected, the whole list is filled in the same way.
            If bOneSelected = False Then

                For idx = 0 To funcs.Count - 1

                    If Not (idx = funcs.Count - 1) Then
                        funcs(idx).DMXEnd = Math.Min(Math.Max(funcs(idx + 1).DMXStart - 1, 0), NumDmx)
                    Else
                        funcs(idx).DMXEnd = NumDmx
                    End If

                Next
            End If

            ' Refresh redraws the grid so it shows the values that were changed in place.
            ValuesGrd.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Sets each function's DMX start to one above the previous row's end, and always sets the
    ''' first row's start to 0. For example, ends 63, 127 and 255 give starts 0, 64 and 128. Only
    ''' ends are read, so there is no cascade between the rows.
    ''' </summary>
    Private Sub btn_StartFromEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_StartFromEnd.Click

        Dim idx As Integer
        Dim funcs As BindingList(Of Weltezo.Personality.Function)
        Dim bOneSelected As Boolean = False

        funcs = DirectCast(ValuesGrd.DataSource, BindingList(Of Weltezo.Personality.Function))

        If funcs IsNot Nothing AndAlso funcs.Count <> 0 Then

            ' Get the max and min values for this attribute
            Dim NumDmx As Integer = CType(funcs(0).Parent, Weltezo.Personality.Attribute).GetMaxDmxValue()

            ' Loop through all rows and set the DMX Start Value based upon the PREVIOUS End Value
            For idx = 0 To funcs.Count - 1

                If ValuesGrd.IsSelected(idx) Then

                    If idx <> 0 Then
                        ' The result is clamped to NumDmx, so a previous end of 255 with a maximum
                        ' of 255 gives a start of 255, not 256.
                        funcs(idx).DMXStart = Math.Min(Math.Max(funcs(idx - 1).DMXEnd + 1, 0), NumDmx)
                    Else
                        funcs(idx).DMXStart = 0
                    End If

                    bOneSelected = True
                End If
            Next

            ' When no row is selected, every row is recalculated.
            If bOneSelected = False Then
                For idx = 0 To funcs.Count - 1

                    If idx <> 0 Then
                        funcs(idx).DMXStart = Math.Min(Math.Max(funcs(idx - 1).DMXEnd + 1, 0), NumDmx)
                    Else
                        funcs(idx).DMXStart = 0
                    End If
                Next
            End If

            ValuesGrd.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Clears only the ReadOnly bit on the fixture's file and keeps its other attributes. It does
    ''' nothing when no fixture is loaded, the file is missing or the bit is not set.
    ''' </summary>
    Private Sub ClearReadOnlyFlag()

        If Fixture IsNot Nothing AndAlso _
            File.Exists(Fixture.FileName) AndAlso _
            (File.GetAttributes(Fixture.FileName) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then

            Dim attr As FileAttributes = GetAttr(Fixture.FileName)
            SetAttr(Fixture.FileName, attr And (Not FileAttributes.ReadOnly))
            ' The menu item is disabled once the flag is gone, because there is nothing left to
            ' clear.
            ClrReadOnlyFlag.Enabled = False
        End If

        ' The title is refreshed in every case, so it matches the file's current state.
        SetWindowTitle()

    End Sub

    Private Sub ClrReadOnlyFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClrReadOnlyFlag.Click

        ClearReadOnlyFlag()

    End Sub

    ''' <summary>
    ''' Returns 1 for "Debug Enabled", 2 for "Dev", and 0 when the key or the VString value is
    ''' missing or holds any other text.
    ''' </summary>
    Private Function ChkRkey() As Integer
        Dim SoftwareKey As Microsoft.Win32.RegistryKey
        Dim Who As String

        SoftwareKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Weltezo\Personality Builder")
        If SoftwareKey Is Nothing Then
            ChkRkey = 0
            Exit Function
        End If

        Who = String.Empty
        If SoftwareKey.GetValue("VString") IsNot Nothing Then
            Who = SoftwareKey.GetValue("VString").ToString()
        End If
        Select Case Who
            Case "Debug Enabled"
                ChkRkey = 1
            Case "Dev"
                ChkRkey = 2
            Case Else
                ChkRkey = 0
        End Select
    End Function


    ''' <summary>
    ''' Level 0 hides and disables several menus, turns off source control, removes the physical tab
    ''' and hides advanced mode-cell properties. Level 1 applies all of level 0 and then turns the
    ''' debug menu back on. Any other level changes nothing.
    ''' </summary>
    Private Sub FeatureDisable(ByVal lvl As Integer)
        If lvl = 0 Then
            MenuItem8.Visible = False
            MenuItem8.Enabled = False
            DebugMnu.Visible = False
            DebugMnu.Enabled = False
            DbgStart.Enabled = False

            HistoryCompilerMnu.Visible = False
            HistoryCompilerMnu.Enabled = False

            MnuD4Tools.Visible = False
            MnuD4Tools.Enabled = False

            R20BatchConvrtMnu.Visible = False
            R20BatchConvrtMnu.Visible = False

            EUndo.Visible = False
            EUndo.Enabled = False
            ERedo.Visible = False
            ERedo.Enabled = False
            MenuItem7.Visible = False
            MenuItem7.Enabled = False
            HelpMnu.Visible = False
            HelpMnu.Enabled = False

            _SourceControlDisable = True

            MnuStartWizard.Visible = False
            MnuStartWizard.Enabled = False

            ' The tab is removed from the picker, and nothing in this code puts it back.
            Picker.TabPages.Remove(PhysicalTab)

            ' physical settings shouldn't be exposed when not in the wheel builder
            Weltezo.Personality.Converters.ModeCellPropertyFilter.ShowAdvancedProperties = False

            Exit Sub
        End If

        If lvl = 1 Then
            ' Calling level 0 first keeps level 1 in step with every change made to level 0. Only
            ' the debug items differ between the two levels.
            FeatureDisable(0)
            DebugMnu.Visible = True
            DebugMnu.Enabled = True
            DbgStart.Enabled = True
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Editing is allowed only for FixtureNode items whose data type name is listed. The others are
    ''' cancelled once and never set back, because under Mono cancelling ends the edit for good.
    ''' </summary>
    Private Sub FixtureTree_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles FixtureTree.BeforeLabelEdit

        'Text editing is disabled for some items as yet to be sorted.

        If TypeOf e.Node Is FixtureNode Then

            Dim ThisNode As FixtureNode
            ThisNode = CType(e.Node, FixtureNode)

            ' The match is on the runtime type's exact name, so a derived type with a different
            ' name falls through to Case Else and cannot be edited.
            Select Case ThisNode.Data.GetType.Name
                Case "Fixture"
                    ' The branches hold the fixture too; only the root renames it.
                    e.CancelEdit = ThisNode.Type <> "Root"
                Case "Condition"
                    e.CancelEdit = False
                Case "Mode"
                    e.CancelEdit = False
                Case "Macro"
                    e.CancelEdit = False
                Case "Palette"
                    e.CancelEdit = False
                Case "PaletteGroup"
                    e.CancelEdit = False
                Case "Attribute"
                    e.CancelEdit = False
                Case "ModeCell"
                    e.CancelEdit = False
                Case Else
                    'Text editing is disabled for now on all other items pending 
                    'Resolution (Undo/Redo) ability...
                    e.CancelEdit = True
            End Select
        Else
            ' Nodes of any other tree node type can never be renamed.
            e.CancelEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the fixture into the library folder. It needs a loaded fixture and an existing library
    ''' directory, and stops with a message if either is missing.
    ''' </summary>
    Private Sub MenuSaveLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveLibrary.Click

        If Fixture Is Nothing Then
            MessageBox.Show("You must first create a new fixture from the file menu before saving.", "Personality Builder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim Library As String = GetPersonalityLibraryPath()

        If String.IsNullOrEmpty(Library) OrElse Not Directory.Exists(Library) Then
            MessageBox.Show("Fixture library not found.", "Personality Builder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' The file keeps its current name and only its folder changes to the library.
        Dim FileToWrite As String = Path.GetFileName(Fixture.FileName)

        If String.IsNullOrEmpty(FileToWrite) Then
            ' An empty company is replaced with "Unknown" on the fixture itself, so the change is
            ' kept. For example, an empty company and the name "Spot" give "Unknown_Spot.d4".
            If String.IsNullOrEmpty(Fixture.Company) Then
                Fixture.Company = "Unknown"
            End If

            FileToWrite = String.Format("{0}_{1}.d4", Fixture.Company, Fixture.Name)
        End If

        FileToWrite = Path.Combine(Library, FileToWrite)

        Dim response As DialogResult = Windows.Forms.DialogResult.Yes

        If File.Exists(FileToWrite) Then
            ' The third button, Cancel, is the default, so pressing Enter neither overwrites the
            ' file nor opens Save As.
            response = MessageBox.Show(
                String.Format("The file ""{0}"" already exists in the fixture library. Overwrite?", Path.GetFileName(FileToWrite)),
                "Personality Builder",
                MessageBoxButtons.YesNoCancel,
                MessageBoxIcon.Question,
                MessageBoxDefaultButton.Button3)
        End If

        Select Case response

            Case Windows.Forms.DialogResult.Yes

                ' FileName is set before Save, so the save, the .pwm path and the recent-file
                ' entry all use the library location. If the save fails, FileName keeps this new
                ' path.
                Fixture.FileName = FileToWrite

                Try
                    Fixture.Save(True, True, True)
                Catch ex As Exception
                    MessageBox.Show("There was an error saving the personality file.", "Personality Builder", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End Try


                ' added saving pwm file with pdb to the library
                If Weltezo.Personality.PersonalityHelper.SaveWheelMapping Then
                    ' The wheel map is written beside the .d4 file with the same base name. It is
                    ' skipped when the save failed, because that branch returns early.
                    PearlMapping.Save(New FileInfo(Path.ChangeExtension(Fixture.FileName, ".pwm")))
                End If


                RecentFiles.Add(New FileInfo(Fixture.FileName))

            Case Windows.Forms.DialogResult.No

                ' No opens Save As in the library folder, so another name can be chosen.
                SaveFileDlg.InitialDirectory = Library
                ' Setting InitialDirectory first makes the Save As dialog open in the library
                ' folder.
                MenuSaveAs_Click(sender, e)

        End Select

    End Sub

    ''' <summary>
    ''' Tries three registry locations in order, and the first non-empty value wins. Only the last
    ''' source gets "FixtureLibrary" appended, so a BaseDir of D:\Base gives D:\Base\FixtureLibrary.
    ''' The result may be Nothing or empty, and the caller checks for that.
    ''' </summary>
    Private Function GetPersonalityLibraryPath() As String

        ' first check current user settings
        Dim library As String = CType(Registry.GetValue("HKEY_CURRENT_USER\Software\Weltezo\Titan", "UserPersonalityDirectory", String.Empty), String)

        ' then check titan libraries
        If String.IsNullOrEmpty(library) Then
            library = CType(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Weltezo\Titan\Libraries", "FixtureLibraryPath", String.Empty), String)
        End If

        ' then check D4 settings
        If String.IsNullOrEmpty(library) Then
            library = CType(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Weltezo\Desk\FactorySettings", "BaseDir", String.Empty), String)

            If Not String.IsNullOrEmpty(library) Then
                library = Path.Combine(library, "FixtureLibrary")
            End If

        End If

        Return library

    End Function


    ''' <summary>
    ''' Builds one macro for each function of the "Control" attribute whose name starts with "Lamp"
    ''' or "Reset" (case-sensitive). Each macro is added under the macros branch of the tree.
    ''' </summary>
    Private Sub BtnAutoMacro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAutoMacro.Click

        If Fixture IsNot Nothing Then

            Dim AnAtr As Weltezo.Personality.Attribute
            Dim ARoot As FixtureNode

            AnAtr = Fixture.LookupAttribute("Control")
            ' The tree node comes from the tag on the macros collection. When no node is attached,
            ' nothing is built.
            ARoot = TryCast(TagExtension.GetTag(Fixture.Macros), FixtureNode)

            If AnAtr IsNot Nothing AndAlso ARoot IsNot Nothing Then
                ' Look at each function.  Find ones that are Lamp or Reset
                For Each aF As Weltezo.Personality.Function In AnAtr.Functions
                    If aF.Name.StartsWith("Lamp") OrElse aF.Name.StartsWith("Reset") Then
                        ' Build a macro for that function and its values
                        Dim aM As Macro
                        aM = Macro.BuildMacro(Fixture, aF)

                        ' Add the macro
                        AddToTree(ARoot, aM)
                    End If
                Next
                'Force the macros branch to expand so we can see the newly added macros.
                ARoot.EnsureVisible()
                ARoot.Expand()
            End If
        End If


    End Sub

    ''' <summary>
    ''' One handler serves all four startup items. It unchecks them all and then checks the clicked
    ''' one, so only one stays checked. Each item's Tag must hold a StartupTypes value, and sender
    ''' is late-bound.
    ''' </summary>
    Private Sub MnuStartUpItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuStartEmpty.Click, MnuStartNew.Click, MnuStartLoadLast.Click, MnuStartWizard.Click

        MnuStartEmpty.Checked = False
        MnuStartNew.Checked = False
        MnuStartLoadLast.Checked = False
        MnuStartWizard.Checked = False

        sender.Checked = True
        PersonalityHelper.StartupType = CType(sender.Tag, PersonalityHelper.StartupTypes)

    End Sub

    Private Sub MnuSaveWheelMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSaveWheelMap.Click

        ' MenuSaveLibrary_Click reads this setting when it decides whether to write the .pwm file.
        PersonalityHelper.SaveWheelMapping = Not PersonalityHelper.SaveWheelMapping
        MnuSaveWheelMap.Checked = PersonalityHelper.SaveWheelMapping

    End Sub

    Private Sub QuickStartGuideMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickStartGuideMenu.Click

        Dim GuidePath As String = Path.Combine(Application.StartupPath, "Quick Start Guide.rtf")
        Dim ErrorMessage As String = String.Empty

        ' A missing file and a failed launch both end in the same message box, and only the failed
        ' launch is logged.
        Try
            If File.Exists(GuidePath) Then
                ' Under Mono the shell runs the file itself (Access denied), so the desktop's opener is
                ' called.
                If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & GuidePath & """") Else Process.Start(GuidePath)
            Else
                ErrorMessage = "Could not find ""Quick Start Guide.rtf"""
            End If
        Catch ex As Exception
            Weltezo.General.ExceptionHandling.ExceptionManager.LogException(ex, Diagnostics.TraceEventType.Error)
            ErrorMessage = ex.Message
        End Try

        If Not String.IsNullOrEmpty(ErrorMessage) Then
            MessageBox.Show("Failed to open the guide." & vbNewLine & ErrorMessage, "Personality Builder Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub


    '=================================================================================================================================
    ' Mode Cells Grid


    Private CellTabMode As Mode

    ''' <summary>
    ''' Lists the current mode's cells and offers the fixture's other modes to add as cells.
    ''' The mode's cell list is watched from here on, ahead of the list the grid shows.
    ''' </summary>
    Private Sub LoadCellTab()

        ' Detaching before the field changes stops the old mode from reloading the grid. It also
        ' stops the same mode from being subscribed twice when this runs again.
        If CellTabMode IsNot Nothing Then RemoveHandler CellTabMode.Cells.ListChanged, AddressOf CellTabCells_ListChanged
        CellTabMode = CurrentMode
        If CellTabMode IsNot Nothing Then AddHandler CellTabMode.Cells.ListChanged, AddressOf CellTabCells_ListChanged
        InfoDisplay.LoadCellList(CellsGrd, CurrentMode)
        CellTabModeCombo.Items.Clear()

        If Fixture IsNot Nothing Then
            For Each Mode As Mode In Fixture.Modes
                ' The comparison is by reference. Excluding the current mode means it is never
                ' offered as a cell of itself.
                If Mode IsNot CurrentMode Then CellTabModeCombo.Items.Add(Mode)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Mono's DataGrid fails on the first row added to an empty list it shows, so the grid is
    ''' given a new list, which already holds the first cell, before the old one reports it.
    ''' </summary>
    Private Sub CellTabCells_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)

        ' The grid is reloaded only when the first cell arrives. Later additions reach the grid
        ' through its existing binding.
        If e.ListChangedType = ListChangedType.ItemAdded AndAlso CellTabMode.Cells.Count = 1 Then InfoDisplay.LoadCellList(CellsGrd, CellTabMode)

    End Sub


    ''' <summary>
    ''' A drop is accepted as a link only when a Mode is dragged, the grid shows ModeCell rows and
    ''' the mode's name differs from the current mode's. In any other case the effect is left
    ''' unchanged.
    ''' </summary>
    Private Sub CellsGrd_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles CellsGrd.DragOver

        If e.Data.GetDataPresent(GetType(Mode)) Then

            If TypeOf CellsGrd.DataSource Is BindingList(Of ModeCell) Then

                Dim NewMode As Mode = CType(e.Data.GetData(GetType(Mode)), Mode)
                If CurrentMode.Name <> NewMode.Name Then
                    e.Effect = DragDropEffects.Link
                End If

            End If

        End If

    End Sub


    Private Sub CellsGrd_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CellsGrd.DragDrop

        If CurrentMode IsNot Nothing Then

            Dim NewMode As Mode = CType(e.Data.GetData(GetType(Mode)), Mode)

            If NewMode IsNot Nothing Then
                ' One cell named after the dropped mode is added. The link checkbox supplies both
                ' of the last two arguments.
                CurrentMode.AddCell(NewMode.Name, CellTabAttributeLinkCheck.Checked, CellTabAttributeLinkCheck.Checked)
            End If

        End If

    End Sub


    Private Sub CellTabAddBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CellTabAddBtn.Click

        If CurrentMode IsNot Nothing Then

            Dim NewMode As Mode = CType(CellTabModeCombo.SelectedItem, Mode)

            If NewMode IsNot Nothing Then
                ' Adds as many cells as the count box holds, and a count of 0 adds none.
                For i As Integer = 1 To Convert.ToInt32(CellTabCountEdt.Value)
                    CurrentMode.AddCell(NewMode.Name, CellTabAttributeLinkCheck.Checked, CellTabAttributeLinkCheck.Checked)
                Next
            End If

        End If

    End Sub


    Private Sub CellTabDeleteBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CellTabDeleteBtn.Click

        ' Cells are deleted only when the grid shows the list itself rather than a child member.
        If String.IsNullOrEmpty(CellsGrd.DataMember) Then

            Dim cells As BindingList(Of ModeCell) = CType(CellsGrd.DataSource, BindingList(Of ModeCell))
            Dim toDel As New List(Of ModeCell)()

            For i As Integer = 0 To cells.Count - 1

                If CellsGrd.IsSelected(i) Then
                    toDel.Add(cells(i))
                End If

            Next

            ' The selected rows are collected before anything is removed, because removing during
            ' the index loop would shift the later rows and skip some of them.
            For Each c In toDel
                c.Remove()
            Next

        End If

    End Sub

    Private Sub VCells_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VCells.Click

        ViewTabPages.SelectedTab = CellsTab

    End Sub

    Private Sub AddLinkMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddLinkMenuItem.Click

        If _ContextNode IsNot Nothing Then

            ' Only a context node whose data is a ModeCell gets a new link, and any other node
            ' type is ignored.
            Dim ModeCell As ModeCell = TryCast(_ContextNode.Data, ModeCell)

            If ModeCell IsNot Nothing Then
                Dim NewLink As New AttributeLink(ModeCell)
                ModeCell.AttributeLinks.Add(NewLink)
            End If

        End If

    End Sub

    Private Sub DeleteCellMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCellMenuItem.Click

        If _ContextNode IsNot Nothing Then

            Dim ModeCell As ModeCell = TryCast(_ContextNode.Data, ModeCell)

            If ModeCell IsNot Nothing Then
                ModeCell.Remove()
                ' The channel grid is refreshed so it no longer shows the removed cell.
                UpdateChannelGrid()
            End If

        End If

    End Sub

    Private Sub WheelCompatibilityAttributesCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WheelCompatibilityAttributesCheck.CheckedChanged

        ' The wheel mapping is reloaded only while this checkbox is enabled, so setting it from
        ' code when it is disabled skips the reload. CheckedChanged does not fire when the value
        ' stays the same, so the two checkboxes sync with each other without looping.
        If WheelCompatibilityAttributesCheck.Enabled Then LoadWheelMapping()
        ChannelsCompatibilityAttributesCheck.Checked = WheelCompatibilityAttributesCheck.Checked

    End Sub
    Private Sub ChannelsCompatibilityAttributesCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelsCompatibilityAttributesCheck.CheckedChanged

        UpdateChannelGrid()
        ' This mirrors the wheel checkbox. When the wheel handler sets this one back to the same
        ' value, no further event is raised.
        WheelCompatibilityAttributesCheck.Checked = ChannelsCompatibilityAttributesCheck.Checked

    End Sub

    ''' <summary>
    ''' PageUp moves the visible tab's page spinner up one and PageDown moves it down one, within
    ''' its minimum and maximum. Tab 0 drives WMPage and tab 1 drives PWMPage. KeyData includes
    ''' modifiers, so Shift+PageUp does not match.
    ''' </summary>
    Private Sub WMPage_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If WheelMappingTabForm.SelectedIndex = 0 Then
            If e.KeyData = Keys.PageUp Then
                If WMPage.Value < WMPage.Maximum Then
                    WMPage.Value += 1
                End If
            ElseIf e.KeyData = Keys.PageDown Then
                If WMPage.Value > WMPage.Minimum Then
                    WMPage.Value -= 1
                End If
            End If
        ElseIf WheelMappingTabForm.SelectedIndex = 1 Then
            If e.KeyData = Keys.PageUp Then
                If PWMPage.Value < PWMPage.Maximum Then
                    PWMPage.Value += 1
                End If
            ElseIf e.KeyData = Keys.PageDown Then
                If PWMPage.Value > PWMPage.Minimum Then
                    PWMPage.Value -= 1
                End If
            End If
        End If

    End Sub

End Class
