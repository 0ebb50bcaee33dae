Imports Weltezo.Personality
Imports System.IO
Imports Microsoft.Win32
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Validation
Imports Weltezo.Personality.Converters
Imports Weltezo.General.ExceptionHandling
Imports Weltezo.Personality.Builder.Helpers


Partial Public Class PersWiz
    Inherits Form

#Region " Wheel Mapping "

    Private Sub LoadWheelMapping()

        Dim WC As New WheelConverter
        Dim PC As New PageConverter
        Dim BC As New BankConverter
        Dim Wheel As Integer

        Dim Command As Object
        Dim Bank As String
        Dim Page As Integer

        Dim Attributes As Object
        Dim EditActive As Boolean = False

        Page = Convert.ToInt32(WMPage.Value)

        ' Clear All current Assignments
        ClearMapping()

        'Create a List of Controls so we can access them as a collection to avoid poor performance from recursion when searching by name
        Dim ConList As New List(Of Control)
        For Each Contr As Control In WheelTab.Controls
            ConList.Add(Contr)
        Next

        If Not Fixture Is Nothing Then
            ' When filtering, the mode's cell master list is used unless compatibility is ticked
            ' or the list is empty. The elements are then treated as WheelElement whichever list
            ' is chosen.
            If FilterOnOff.Checked AndAlso CurrentMode IsNot Nothing Then
                If Not WheelCompatibilityAttributesCheck.Checked AndAlso (CurrentMode.CellMaster.Count > 0) Then
                    Attributes = CurrentMode.CellMaster
                Else
                    Attributes = CurrentMode.Attributes
                End If
            Else
                Attributes = Fixture.Attributes
            End If

            If Attributes IsNot Nothing Then
                For Each at As WheelElement In Attributes

                    ' Elements with no wheel are shown whatever page is selected. They always end
                    ' up in the unassigned list, because an empty wheel falls to Case Else.
                    If PC.PageNumber(at.Page) = Page Or at.Wheel = String.Empty Then

                        ' Spaces become underscores so the bank name matches the list box names,
                        ' such as WMColour_Mix1.
                        Bank = Replace(at.Bank, " ", "_")
                        Wheel = WC.ConvertToIndex(at.Wheel) - 1
                        Wheel = IIf(Wheel > 2, Wheel - 3, Wheel)

                        If Bank = String.Empty Then
                            Command = WMUnassigned
                        Else
                            Select Case at.Wheel
                                Case "Dimmer"
                                    Command = WMDimmer
                                Case "Pan"
                                    Command = WMPan
                                Case "Tilt"
                                    Command = WMTilt
                                Case "Wheel 1"
                                    Command = EvalControl(ConList, "WM" & Bank & "1")
                                Case "Wheel 2"
                                    Command = EvalControl(ConList, "WM" & Bank & "2")
                                Case "Wheel 3"
                                    Command = EvalControl(ConList, "WM" & Bank & "3")
                                Case Else
                                    Command = WMUnassigned
                            End Select
                        End If
                        ' A bank with no list box of its own goes to the unassigned list.
                        If Command Is Nothing Then Command = WMUnassigned

                        Command.DisplayMember = "Name"
                        Command.ValueMember = "ID"
                        'Add element Wheel into the list
                        Command.Items.Add(at)

                        ' The unassigned list is always red, and any other list turns red once two
                        ' or more elements share it.
                        If Command.Items.Count > 1 OrElse Command Is WMUnassigned Then
                            'Found more than one command in the list, change list text to red
                            Command.ForeColor = Color.Red
                        Else
                            Command.ForeColor = Color.White
                        End If

                        If Command IsNot WMUnassigned Then
                            EditActive = True
                        End If

                    End If

                    ' The page spinner grows to the highest page of any element, not only the ones
                    ' on the current page.
                    If at.Page > WMPage.Maximum Then
                        WMPage.Maximum = at.Page
                    End If

                Next
            End If
        End If

        Dim ModeName As String = String.Empty
        If CurrentMode IsNot Nothing Then
            ModeName = CurrentMode.Name
        End If

        FilterOnOff.Text = "Filter by Mode: " & ModeName
        PearlFilterOnOff.Text = "Filter by Mode: " & ModeName

        If EditActive Then

            ' When something is mapped on this page, one more page is allowed so the user can move
            ' on to an empty page. For example, page 3 with a maximum of 3 raises the maximum to
            ' 4.
            WMPage.Maximum = Math.Max(Page + 1, WMPage.Maximum)

        End If

    End Sub

    Private Sub ClearMapping()

        Dim Banks() As String = {"Intensity", "Colour", "Gobo_1", "Gobo_2", "Colour_Mix", "Effect", "Beam", "Special", "Control"}
        Dim Wheel As Integer
        Dim ctl As ListBox

        WMDimmer.Items.Clear()
        WMPan.Items.Clear()
        WMTilt.Items.Clear()
        WMUnassigned.Items.Clear()

        'Create a List of Controls so we can access them as a collection to avoid poor performance from recursion when searching by name
        Dim ConList As New List(Of Control)
        For Each Contr As Control In WheelTab.Controls
            ConList.Add(Contr)
        Next

        For Each Bank As String In Banks

            For Wheel = 1 To 3

                ' Names are built as WM, then the bank, then the wheel, for example WMGobo_12.
                ' Names with no control are skipped.
                ctl = CType(EvalControl(ConList, "WM" & Bank & Wheel), ListBox)
                If ctl IsNot Nothing Then
                    ctl.Items.Clear()
                End If
            Next
        Next

    End Sub

#End Region ' Wheel Mapping

#Region " Pearl Mapping "

    Private Sub LoadPearlWheelMapping()

        'Clear all the control mappings
        ClearPearlMapping()

        'Make sure we have an input fixture and mapping
        If Fixture IsNot Nothing AndAlso PearlMapping IsNot Nothing Then

            'Process through and add the values
            If FilterOnOff.Checked And CurrentMode IsNot Nothing Then

                ' In filtered mode the root attribute of each mode attribute is placed, not the
                ' mode attribute itself.
                For Each attr As ModeAttribute In CurrentMode.Attributes
                    LoadPearlWheelMapping(attr.RootAttribute)

                Next

            Else

                For Each attr As Attribute In Fixture.Attributes
                    LoadPearlWheelMapping(attr)
                Next

            End If

            'Display the first attribute if any are present
            If Fixture.Attributes.Count > 0 Then
                LoadPearlDetails(Fixture.Attributes(0))
            End If

        End If

    End Sub

    Private Sub LoadPearlWheelMapping(ByRef Attr As Weltezo.Personality.Attribute)

        'Make sure we can find the correct control
        'Craete a List of Controls so we can access them as a collection to avoid poor performance from recursion when searching by name
        Dim ConList As New List(Of Control)
        For Each Contr As Control In classicWheelGrid.Controls
            ConList.Add(Contr)
        Next

        'Ignore parameters w/ no resolution
        If Attr.MaxResolution = ResolutionValues.None Then Return

        'Convert the attribute information into our grid index
        Dim Pearl As PearlMappingCls.PearlAttrBank = PearlMapping(WheelConverter.D4WheelIndex(Attr.Page, Attr.Bank, Attr.Wheel))

        'Work out the controls name from the values
        Dim Bank As Integer = Pearl.Bank
        If Bank = 0 Then

            'No Mapping so stick in the unassigned list
            PWM_Unassigned.DisplayMember = "Name"
            PWM_Unassigned.ValueMember = "ID"
            PWM_Unassigned.Items.Add(Attr)

        End If

        ' Pearl banks are numbered across all pages, ten per page, so this turns the stored bank
        ' into a slot on the page shown. For example, bank 23 on page 3 gives 3, but on page 2 it
        ' gives 13 and is not placed. An unmapped bank of 0 always comes out at zero or below, so
        ' it only appears in the unassigned list.
        Bank = CInt(Bank - 10 * (PWMPage.Value - 1))

        If Bank > 0 And Bank < 11 Then

            ' The wheel part of the name is the numeric value of the PearlWheelType.
            Dim Command As Object = EvalControl(ConList, "PWM_B" & Bank & "_W" & CInt(Pearl.Wheel))
            ' A wheel with no list box (0 when unset) goes to the unassigned list.
            If Command Is Nothing Then Command = PWM_Unassigned

            'Add the element to the mapping listbox
            Command.DisplayMember = "Name"
            Command.ValueMember = "ID"
            Command.Items.Add(Attr)

            If Command.Items.Count > 1 OrElse Command Is PWM_Unassigned Then
                'Found more than one command in the list, change list text to red
                Command.ForeColor = Color.Red
            Else
                Command.ForeColor = Color.White
            End If

        End If

    End Sub

    Private Sub LoadPearlDetails(ByVal Attr As Weltezo.Personality.Attribute)

        If Attr IsNot Nothing Then
            PearlDetailsCap.Text = Attr.Name

            Dim Pearl As PearlMappingCls.PearlAttrBank = PearlMapping(WheelConverter.D4WheelIndex(Attr.Page, Attr.Bank, Attr.Wheel))

            PearlDetailsGrd.SelectedObject = Pearl

        End If

    End Sub

    Private Function MovePearlMapping(ByVal Attr As Weltezo.Personality.Attribute, ByVal NewPage As Integer, ByVal NewBank As Integer, ByVal NewWheel As PearlMappingCls.PearlAttrBank.PearlWheelType) As Boolean

        'Find the selected information
        Dim Pearl As PearlMappingCls.PearlAttrBank = PearlMapping(WheelConverter.D4WheelIndex(Attr.Page, Attr.Bank, Attr.Wheel))
        ' This is the reverse of the page offset used when loading. For example, page 2 and bank 3
        ' store as bank 13.
        Dim NewBankVal As Integer = (NewPage - 1) * 10 + NewBank

        'Assign the new bank and wheel
        Dim PearlChanged As Boolean = False

        If Pearl.Bank <> NewBankVal Then
            Pearl.Bank = NewBankVal
            PearlChanged = True
        End If
        If Pearl.Wheel <> NewWheel Then
            Pearl.Wheel = NewWheel
            PearlChanged = True
        End If

        ' Returns True only when the bank or the wheel really changed, so callers can skip a
        ' refresh when the drop was onto the same spot.
        Return PearlChanged

    End Function
    ''' <summary>
    ''' Remove element from existing mapping and add to new position
    ''' </summary>
    Private Sub MoveDiamondMapping(ByVal Attr As WheelElement, ByVal NewPage As Integer, ByVal NewBank As String, ByVal NewWheel As PearlMappingCls.PearlAttrBank.PearlWheelType)

        'Find the selected information
        Dim WC As New WheelConverter
        Attr.Page = NewPage
        Attr.Bank = NewBank
        ' NewWheel is stored as its wheel name, not as the enum value.
        Attr.Wheel = WC.WheelName(NewWheel)

    End Sub

    Private Sub ClearPearlMapping()

        Dim Bank As Integer
        Dim Wheel As Integer

        'Craete a List of Controls so we can access them as a collection to avoid poor performance from recursion when searching by name
        Dim ConList As New List(Of Control)
        For Each Contr As Control In classicWheelGrid.Controls
            ConList.Add(Contr)
        Next

        ' Clear all the possible spots
        For Bank = 1 To 10
            ' Each bank on a page has two wheel lists, PWM_B1_W1 to PWM_B10_W2.
            For Wheel = 1 To 2
                If EvalControl(ConList, "PWM_B" & Bank & "_W" & Wheel) IsNot Nothing Then
                    EvalControl(ConList, "PWM_B" & Bank & "_W" & Wheel).Items.Clear()
                End If
            Next
        Next

        ' Clear all are the unassigneds
        PWM_Unassigned.Items.Clear()

    End Sub

#End Region ' Pearl Mapping

#Region " Property Grid "

    ''' <summary>
    ''' Can return a value and does not need to be cast.
    ''' </summary>
    Private Function EvalControl(ByVal OutOf As IEnumerable(Of Control), ByVal Name As String) As Object

        For Each ctrl As Control In OutOf

            If ctrl.Name = Name Then
                Return ctrl
            End If

        Next

        Return Nothing

    End Function


    Private Sub LoadAttributeProperties(ByVal Attribute As Attribute)

        Dim GroupConverter As New AttributeGroupConverter
        ' Assigning Nothing to an Integer gives 0.
        Dim GroupIndex As Integer = Nothing

        GroupIndex = GroupConverter.ConvertToNumber(Attribute.Group)

        PropertyGrid.SelectedObject = Attribute
        CurrentProperty.Text = Attribute.Name
        InfoDisplay.LoadDMXValues(ValuesGrd, Attribute)
        Picker.SelectedTab = FunctionTab

        ' -1 means the group has no picker entry, so the current selection is left as it is.
        If GroupConverter.ConvertToNumber(Attribute.Group) <> -1 Then
            FunctionPicker.SelectedIndex = GroupIndex
        End If

    End Sub


    Private Sub LoadFunctionProperties(ByVal Functions As [Function])

        LoadPropertyGrid(Functions)

    End Sub

    Private Sub LoadPropertyGrid(ByVal Item As Object)

        ' With several tree nodes selected the grid edits them all together, and Item only
        ' supplies the caption.
        If _FixtureTreeSelected.Count > 1 Then
            Dim Objects(_FixtureTreeSelected.Count - 1) As Object
            For ij As Integer = 0 To _FixtureTreeSelected.Count - 1
                Objects(ij) = _FixtureTreeSelected(ij)
            Next
            PropertyGrid.SelectedObjects = Objects
        Else
            PropertyGrid.SelectedObject = Item
        End If

        CurrentProperty.Text = Item.Name

    End Sub

    Private Sub LoadHistoryProperties(ByVal History As Weltezo.Personality.History)

        PropertyGrid.SelectedObject = History
        CurrentProperty.Text = "History " & History.Date

    End Sub

    Private Sub LoadModeProperties(ByVal Mode As Mode)

        PropertyGrid.SelectedObject = Mode
        CurrentProperty.Text = Mode.Name

    End Sub


    Private Sub LoadPhysicalProperties(ByVal Physical As Physical)

        PropertyGrid.SelectedObject = Physical
        CurrentProperty.Text = "Physical"

    End Sub


    Private Sub LoadModeAttributeProperties(ByVal ModeAttribute As Weltezo.Personality.ModeAttribute)

        LoadPropertyGrid(ModeAttribute)

    End Sub

#End Region

#Region " Load and Save Files & Registry "

    Private Sub PersWiz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim commandLineArgs() As String
        Dim bLoadedFile As Boolean = False

        LoadingBox.Show()
        LoadingStatusLbl = LoadingBox.MessageLbl
        LoadingStatusLbl.Text = "Loading Config"
        LoadingProgress = LoadingBox.Progress

        'load config first as it might initiate a R-key check which could disable some of the save/open routines.
        LoadConfig()
        LoadingProgress.PerformStep()
        Application.DoEvents()

        FeatureLevel = ChkRkey()

        FeatureDisable(FeatureLevel)

        LoadingStatusLbl.Text = "Loading Templates"
        InitialiseTemplates()
        LoadingProgress.PerformStep()
        Application.DoEvents()

        QuickStartGuideMenu.Visible = File.Exists(Path.Combine(Application.StartupPath, "Quick Start Guide.rtf"))
        QuickStartGuideMenu.Enabled = QuickStartGuideMenu.Visible
        QuickStartGuideSeparator.Visible = QuickStartGuideMenu.Visible
        QuickStartGuideSeparator.Enabled = QuickStartGuideSeparator.Visible

        ' Check input arguments. If a filename is supplied when being called then opne that file
        commandLineArgs = Environment.GetCommandLineArgs()

        If Not commandLineArgs Is Nothing AndAlso commandLineArgs.Length > 1 Then
            ' Potential File to load. Check if it exist
            Dim fi = New FileInfo(commandLineArgs(commandLineArgs.Length - 1))

            If (fi.Exists) Then
                bLoadedFile = LoadFile(fi)
                LoadingProgress.PerformStep()
                Application.DoEvents()
            End If

        End If

        ' The startup preference only applies when no file came from the command line.
        If (Not bLoadedFile) Then
            Select Case PersonalityHelper.StartupType
                Case PersonalityHelper.StartupTypes.Template
                    NewFixture(sender, e)

                Case PersonalityHelper.StartupTypes.LastFile
                    ' The last entry of RecentFiles is treated as the most recent, because
                    ' LoadFile appends to it.
                    If RecentFiles.Count > 0 AndAlso RecentFiles(RecentFiles.Count - 1).Exists Then
                        LoadFile(RecentFiles(RecentFiles.Count - 1))
                        LoadingProgress.PerformStep()
                        Application.DoEvents()
                    Else
                        NewFixture(sender, e)
                    End If

                Case PersonalityHelper.StartupTypes.Wizard
                    ' The loading box is disposed before the wizard opens, so the IsDisposed check
                    ' at the end skips it.
                    LoadingBox.Dispose()
                    Fixture = New Fixture
                    Fixture.Name = "Fixture 1"
                    PearlMapping.Load(New FileInfo(Application.StartupPath & "\PearlMapping.xml"))

                    Select Case Wizard.ShowDialog(Fixture)
                        Case Windows.Forms.DialogResult.OK
                            LoadFixtureTree()
                        ' Abort closes the editor once its Load has finished. Any other result
                        ' except OK leaves no fixture loaded.
                        Case Windows.Forms.DialogResult.Abort
                            BeginInvoke(New MethodInvoker(AddressOf Close))
                        Case Else
                            Fixture = Nothing
                    End Select

                    SetWindowTitle()

            End Select
        End If


        If Not LoadingBox.IsDisposed Then
            LoadingBox.Dispose()
        End If

    End Sub

    Private Function LoadFile(ByVal FileName As FileInfo) As Boolean

        Try
            Dim R20Serializer As New R20Cls
            Dim PreviousFixture As Fixture = Fixture, PreviousMapping As PearlMappingCls = PearlMapping

            ' Refresh fixture mapping
            PearlMapping = Nothing

            ' When the startup loading box is not showing, progress goes to the status bar
            ' instead.
            If Not LoadingBox.Visible Then
                LoadingLbl.Visible = True
                FileLoadProgress.Visible = True
                FileLoadProgress.Value = 0
                LoadingProgress = FileLoadProgress.ProgressBar

            End If
            Application.DoEvents()

            ' The extension is compared in lower case. R20 files carry both the fixture and its
            ' mapping, while every other extension goes through Fixture.Load.
            Select Case LCase(FileName.Extension)
                Case ".r20"
                    Fixture = R20Serializer.Load(FileName)
                    PearlMapping = R20Serializer.Mapping
                    SetWindowTitle()
                    LoadingProgress.PerformStep()
                    LoadingStatusLbl.Text = "Building Fixture Tree please wait ..."
                    LoadingLbl.Text = LoadingStatusLbl.Text
                    Application.DoEvents()

                    LoadFixtureTree()

                    LoadingProgress.PerformStep()
                    LoadingStatusLbl.Text = "Loading Personality File please wait ..."
                    LoadingLbl.Text = LoadingStatusLbl.Text
                    Application.DoEvents()

                Case Else

                    Fixture = New Fixture
                    Fixture.Name = "Fixture 1"
                    ' A parse failure here gives back the fixture and map that were open and goes
                    ' on to the outer handler's error box.
                    Try
                        Dim ParseResults As ParseResults = Fixture.Load(FileName.FullName)

                        SetWindowTitle()
                        LoadingProgress.PerformStep()
                        LoadingStatusLbl.Text = "Building Fixture Tree please wait ..."
                        LoadingLbl.Text = LoadingStatusLbl.Text
                        Application.DoEvents()

                        LoadFixtureTree()

                        LoadingProgress.PerformStep()
                        LoadingStatusLbl.Text = "Loading Personality File please wait ..."
                        LoadingLbl.Text = LoadingStatusLbl.Text

                        DisplayParserResults(ParseResults)

                        Application.DoEvents()
                    Catch ex As Exception
                        Fixture = PreviousFixture
                        PearlMapping = PreviousMapping
                        Throw
                    End Try

            End Select

            If Not Fixture Is Nothing Then
                ' Only files that loaded a fixture are added to the recent list.
                RecentFiles.Add(FileName)
                LoadWheelMapping()

                'If there is no associated mapping which would be in a R20, look for PWM file, or use the
                'default file
                If PearlMapping Is Nothing Then

                    ' Looks for a mapping file beside the fixture file with the same base name.
                    ' For example, Spot.txt gives Spot.pwm.
                    Dim PWMFileName As String = Path.ChangeExtension(FileName.ToString, ".pwm")
                    PearlMapping = New PearlMappingCls
                    If File.Exists(PWMFileName) Then
                        PearlMapping.Load(New FileInfo(PWMFileName))
                    Else
                        PearlMapping.Load(New FileInfo(Application.StartupPath & "\PearlMapping.xml"))
                    End If

                End If
                LoadPearlWheelMapping()
                CurrentMode = Nothing
                LoadingProgress.PerformStep()
                LoadingStatusLbl.Text = "Checking Source Control please wait ..."
                LoadingLbl.Text = LoadingStatusLbl.Text
                Application.DoEvents()

                'Only check file locations if feature is enabled.
                If Not _SourceControlDisable Then
                    Fixture.FileName.StartsWith(_SourceControlLocalDirectory)
                End If

                LoadingProgress.PerformStep()
                Application.DoEvents()

                ' The undo stack is newest first. Its first entry is a new Fixture built from the
                ' one just loaded.
                UndoStack.Insert(0, New Fixture(Fixture))
                LoadingProgress.PerformStep()
                Application.DoEvents()

                LoadingLbl.Visible = False
                FileLoadProgress.Visible = False

                Return True
            End If

        Catch ex As Exception
            ex.Data.Add("File", FileName)
            ExceptionManager.LogException(ex, TraceEventType.Error)
            LoadingLbl.Visible = False
            FileLoadProgress.Visible = False
            MessageBox.Show(String.Format("An error occurred while attempting to load file, ""{0}"". Loaded file may be incomplete or corrupt." & vbCrLf & vbCrLf & "{1}", FileName.Name, ex.Message), "Personality Builder", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return False
    End Function

    Private Sub DisplayParserResults(ByVal results As ParseResults)

        If ((results IsNot Nothing) AndAlso results.Any) Then

            Dim parserForm As New ParserErrorDialog(results)
            parserForm.ShowDialog()

        End If

    End Sub

    Private Sub RegisterFileType(ByVal Extension As String, ByVal Description As String)

        Dim sourcefile As New FileInfo(Application.ExecutablePath)
        Dim RegistryKey As String
        Dim RegistryCommand As String
        Dim RegistryIconPath As String

        RegistryKey = Application.ProductName
        RegistryCommand = Description
        RegistryIconPath = ""

        ' Writes the program's type key with the description, then links the extension to it, then
        ' sets the open command, program and %1 each quoted, as the key's default value. Writing
        ' under HKEY_CLASSES_ROOT throws if the process has no write access there.
        Using Key = Registry.ClassesRoot.CreateSubKey(RegistryKey)
            Key.SetValue("", RegistryCommand)
        End Using

        RegistryKey = "." & Extension
        RegistryCommand = Application.ProductName
        Using Key = Registry.ClassesRoot.CreateSubKey(RegistryKey)
            Key.SetValue("", RegistryCommand)
        End Using

        RegistryKey = Application.ProductName
        RegistryCommand = """" & Application.ExecutablePath & """ ""%1"""
        Using Key = Registry.ClassesRoot.CreateSubKey(Application.ProductName & "\\shell\\open\\command")
            Key.SetValue("", RegistryCommand)
        End Using

    End Sub
#End Region ' Load and Save

#Region " Initialise Databases "

    Private Sub InitialiseTemplate(Of T)(Data As IEnumerable(Of T), ListBox As ListView, F As Func(Of T, TemplateListItem))
        With ListBox

            .BeginUpdate()
            Try
                ' All items are built before the list is cleared, so a selector that throws leaves
                ' the old items in place.
                Dim Items = Data.[Select](F).ToArray()
                ' Clear on a ListView removes the columns as well, so the column added below is
                ' the only one.
                .Clear()
                .Items.AddRange(Items)
                ' The column width is the widest item or DefaultColumnWidth, whichever is larger,
                ' plus 4. For example, a widest item of 120 and a default of 100 gives 124, and
                ' empty data gives the default plus 4.
                .Columns.Add("", Items.Aggregate(DefaultColumnWidth, Function(Max, O) Math.Max(Max, O.Bounds.Width)) + 4)
            Finally
                ' EndUpdate sits in Finally so the list redraws even when building the items
                ' fails.
                .EndUpdate()
            End Try

        End With
    End Sub
#End Region

End Class
