Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Personality_Builder
Imports Weltezo.Personality

''' <summary>
''' The File menu's jobs. The file dialogs are modal, so a test gives the fixture its FileName
''' and calls Save, which then asks nothing, or calls LoadFile, where the dialog would lead.
''' </summary>
Public Class FileMenuTests

    ''' <summary>
    ''' Returns the fixture the form currently holds; it is Nothing once the fixture has been
    ''' closed.
    ''' </summary>
    Private Shared Function Current(Wiz As PersWiz) As Fixture
        Return DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
    End Function

    <Fact>
    Public Sub ASavedFixtureOpensAgainFromTheTopOfTheRecentList()
        Dim Home = NewFolder()
        Dim Wiz = OpenPersWiz(Home)
        Try
            Dim Spot = Path.Combine(Home, "Spot.d4")
            Current(Wiz).Company = "Acme"
            Current(Wiz).Physical.PanMax = 540
            Current(Wiz).FileName = Spot
            ' Save returns True once the file has been written.
            Assert.True(CallPrivate(Wiz, "Save"))
            Wiz.MenuItem2.PerformClick()
            Current(Wiz).FileName = Path.Combine(Home, "Wash.d4")
            CallPrivate(Wiz, "Save")
            ' The newest file stands right below MenuRecentSep, so after Wash.d4 is saved, Spot.d4
            ' moves down to the second entry.
            Assert.Equal("Wash.d4", Wiz.FileMnu.MenuItems(Wiz.MenuRecentSep.Index + 1).Text)

            ' Clicking Spot.d4's recent entry reopens it, bringing back the company and PanMax
            ' saved with it and moving it back to the top.
            Wiz.FileMnu.MenuItems(Wiz.MenuRecentSep.Index + 2).PerformClick()

            Assert.Equal(Spot, Current(Wiz).FileName)
            Assert.Equal("Acme", Current(Wiz).Company)
            Assert.Equal(540, Current(Wiz).Physical.PanMax)
            Assert.Equal("Spot.d4", Wiz.FileMnu.MenuItems(Wiz.MenuRecentSep.Index + 1).Text)
            ' The title is the company, a space, the fixture name, then " - Personality Builder".
            Assert.Equal("Acme Fixture 1 - Personality Builder", Wiz.Text)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnUnreadableElementShowsInTheParserDialog()
        Dim Spot = Path.Combine(NewFolder(), "Spot.d4")
        File.WriteAllText(Spot, "<Fixture Name=""Spot""><Lens /></Fixture>")
        Dim Wiz = OpenPersWiz()
        Dim Shown As String = Nothing
        ' The dialog is modal: a timer ticks inside its loop, reads it and closes it.
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    Dim Dialog = Application.OpenForms.OfType(Of ParserErrorDialog).FirstOrDefault()
                                    ' The dialog is closed only once its error text is filled, so
                                    ' Shown holds the full list of errors.
                                    If Dialog IsNot Nothing AndAlso Dialog.txtErrors.Text <> "" Then
                                        Shown = Dialog.txtErrors.Text
                                        Dialog.Close()
                                    End If
                                End Sub
        Try
            Closer.Start()
            ' The unreadable Lens element does not fail the load: LoadFile returns True and still
            ' reads the Name attribute.
            Assert.True(CallPrivate(Wiz, "LoadFile", New FileInfo(Spot)))
            Assert.Contains("Lens", Shown)
            Assert.Equal("Spot", Current(Wiz).Name)
        Finally
            Closer.Dispose()
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WithSavePearlWheelMappingTheMapGoesBesideTheFileAndComesBack()
        Dim Spot = Path.Combine(NewFolder(), "Spot.d4")
        Dim Wiz = OpenPersWiz()
        Try
            ' The menu item turns on SaveWheelMapping, a shared setting that the Finally block
            ' turns off again.
            Wiz.MnuSaveWheelMap.PerformClick()
            DirectCast(GetPrivate(Wiz, "PearlMapping"), PearlMappingCls)(7).Inverted = True
            Current(Wiz).FileName = Spot
            CallPrivate(Wiz, "Save")
            ' The map is written beside the fixture under the same name with the extension changed
            ' to .pwm.
            Assert.True(File.Exists(Path.ChangeExtension(Spot, ".pwm")))
            Wiz.MenuItem2.PerformClick()

            CallPrivate(Wiz, "LoadFile", New FileInfo(Spot))

            ' Entry 7's Inverted flag comes back only through the .pwm read by LoadFile.
            Assert.True(DirectCast(GetPrivate(Wiz, "PearlMapping"), PearlMappingCls)(7).Inverted)
        Finally
            Wiz.Dispose()
            PersonalityHelper.SaveWheelMapping = False
        End Try
    End Sub

    <Fact>
    Public Sub TheStartUpChoiceIsKeptForTheNextStart()
        Dim Home = NewFolder()
        Dim Wiz = OpenPersWiz(Home)
        ' The start-up choice is stored under Home when the program exits.
        Wiz.MnuStartEmpty.PerformClick()
        ' An untouched new fixture has nothing to save, so Exit asks nothing.
        Assert.False(Current(Wiz).IsDirty)
        Wiz.FileExitMnu.PerformClick()
        ' Resetting the in-memory setting means the second start can only learn Empty from what
        ' was stored under Home.
        PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Template

        Wiz = OpenPersWiz(Home)
        Try
            Assert.True(Wiz.MnuStartEmpty.Checked)
            Assert.False(Wiz.MnuStartNew.Checked)
            ' An empty start opens no fixture at all.
            Assert.Null(Current(Wiz))
        Finally
            Wiz.Dispose()
            PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Template
        End Try
    End Sub

    <Fact>
    Public Sub AFileOpensAgainAfterClose()
        Dim Spot = Path.Combine(NewFolder(), "Spot.d4")
        Dim Wiz = OpenPersWiz()
        Try
            Current(Wiz).FileName = Spot
            CallPrivate(Wiz, "Save")
            ' A child node is selected so that Close runs with a selection in the tree.
            Wiz.FixtureTree.SelectedNode = Wiz.FixtureTree.Nodes(0).Nodes(1)
            Wiz.FileCloseMnu.PerformClick()

            Assert.True(CallPrivate(Wiz, "LoadFile", New FileInfo(Spot)))

            Assert.Equal(Spot, Current(Wiz).FileName)
            ' The reloaded fixture's root node again has all 7 of its child nodes.
            Assert.Equal(7, Wiz.FixtureTree.Nodes(0).Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AFileThatIsNoPersonalityShowsTheErrorAndKeepsTheOpenFixture()
        Dim Bad = Path.Combine(NewFolder(), "Bad.d4")
        File.WriteAllText(Bad, "no personality")
        Dim Wiz = OpenPersWiz()
        Dim Before = Current(Wiz)
        Dim Shown = False
        ' The error box is modal: a timer ticks inside its loop and closes it.
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    ' The main form's title starts with a space, as in " Fixture 1
                                    ' - Personality Builder", so only the error box matches the
                                    ' exact text "Personality Builder".
                                    For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Text = "Personality Builder").ToArray()
                                        Shown = True
                                        Box.Close()
                                    Next
                                End Sub
        Try
            Closer.Start()
            Assert.False(CallPrivate(Wiz, "LoadFile", New FileInfo(Bad)))

            Assert.True(Shown)
            ' The failed load keeps the very same fixture object and hides the load progress bar
            ' again.
            Assert.Same(Before, Current(Wiz))
            Assert.False(Wiz.FileLoadProgress.Visible)
        Finally
            Closer.Dispose()
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RegisteringTheFileTypeOpensItWithTheQuotedProgramAndFile()
        Dim Wiz = OpenPersWiz()
        Dim TypeName As String = Nothing
        Try
            CallPrivate(Wiz, "RegisterFileType", "d4", "Diamond 4 Personality")

            ' The shell goes from the extension to its type, then to the type's open command.
            TypeName = Registry.ClassesRoot.OpenSubKey(".d4").GetValue("")
            Dim Command = Registry.ClassesRoot.OpenSubKey(TypeName & "\shell\open\command")
            ' Both the program path and "%1" are quoted, so paths that contain spaces reach the
            ' program whole.
            Assert.Equal("""" & Application.ExecutablePath & """ ""%1""", Command.GetValue(""))
        Finally
            Wiz.Dispose()
            ' TypeName stays Nothing until it has been read, so only a type key that is known to
            ' exist is deleted; both deletes ignore missing keys.
            If TypeName IsNot Nothing Then Registry.ClassesRoot.DeleteSubKeyTree(TypeName, False)
            Registry.ClassesRoot.DeleteSubKeyTree(".d4", False)
        End Try
    End Sub

    <Fact>
    Public Sub TheStartUpWizardsExitClosesTheProgram()
        Dim Home = NewFolder()
        Dim Wiz = OpenPersWiz(Home)
        ' Setting Wizard before Exit makes it the start-up choice stored for the next start from
        ' Home.
        PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Wizard
        Wiz.FileExitMnu.PerformClick()
        ' The wizard and the save question are modal: a timer ticks inside their loops, presses
        ' the wizard's Exit and answers No.
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    Application.OpenForms.OfType(Of Wizard).FirstOrDefault()?.Exit_Button.PerformClick()
                                    For Each Question In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Text.EndsWith("File Modified")).ToArray()
                                        Question.Controls.OfType(Of Button).First(Function(B) B.Text = "No").PerformClick()
                                    Next
                                End Sub
        Try
            ' The timer has to run before OpenPersWiz, because the wizard shown during the start
            ' blocks until it is closed.
            Closer.Start()
            Wiz = OpenPersWiz(Home)

            ' Pressing the wizard's Exit ends the start-up, so the form returned is already
            ' disposed.
            Assert.True(Wiz.IsDisposed)
        Finally
            Closer.Dispose()
            Wiz.Dispose()
            PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Template
        End Try
    End Sub

    <Fact>
    Public Sub TheTitleFollowsNameChangesAndSaving()
        Dim Wiz = OpenPersWiz()
        Try
            ' With no company, the title begins with a space; an unsaved change adds " *" after
            ' the name, and saving removes it again.
            Assert.Equal(" Fixture 1 - Personality Builder", Wiz.Text)
            Current(Wiz).Name = "Spot"
            Assert.Equal(" Spot * - Personality Builder", Wiz.Text)
            Current(Wiz).FileName = Path.Combine(NewFolder(), "Spot.d4")
            CallPrivate(Wiz, "Save")
            Assert.Equal(" Spot - Personality Builder", Wiz.Text)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AReadOnlyFileShowsInTheTitleAndToolsClearsIt()
        Dim Spot = Path.Combine(NewFolder(), "Spot.d4")
        Dim Wiz = OpenPersWiz()
        Try
            Current(Wiz).FileName = Spot
            CallPrivate(Wiz, "Save")
            File.SetAttributes(Spot, FileAttributes.ReadOnly)
            CallPrivate(Wiz, "LoadFile", New FileInfo(Spot))
            ' A read-only file adds "(Read Only)" after the name and enables ClrReadOnlyFlag.
            Assert.Equal(" Fixture 1 (Read Only) - Personality Builder", Wiz.Text)
            Assert.True(Wiz.ClrReadOnlyFlag.Enabled)

            Wiz.ClrReadOnlyFlag.PerformClick()

            ' Masking the attributes with ReadOnly gives 0 once the flag has been cleared.
            Assert.Equal(0, File.GetAttributes(Spot) And FileAttributes.ReadOnly)
            Assert.Equal(" Fixture 1 - Personality Builder", Wiz.Text)
            Assert.False(Wiz.ClrReadOnlyFlag.Enabled)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CloseLeavesNoFixture()
        Dim Wiz = OpenPersWiz()
        Try
            Wiz.FileCloseMnu.PerformClick()

            Assert.Null(Current(Wiz))
            Assert.Equal(0, Wiz.FixtureTree.Nodes.Count)
            ' With no fixture, the title loses its leading part and shows only the program name.
            Assert.Equal("Personality Builder", Wiz.Text)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SaveToFixtureLibraryWritesIntoTheDesksLibraryFolder()
        Dim BaseDir = NewFolder()
        Dim Library = Directory.CreateDirectory(Path.Combine(BaseDir, "FixtureLibrary")).FullName
        Const Desk = "HKEY_LOCAL_MACHINE\SOFTWARE\Weltezo\Desk\FactorySettings"
        ' The old BaseDir value is kept so that Finally can restore it, or delete it when there
        ' was none.
        Dim Before = Registry.GetValue(Desk, "BaseDir", Nothing)
        Registry.SetValue(Desk, "BaseDir", BaseDir)
        Dim Wiz = OpenPersWiz()
        Try
            Assert.True(Wiz.MenuSaveLibrary.Visible)
            ' The library path is the FixtureLibrary folder under BaseDir.
            Assert.Equal(Library, CallPrivate(Wiz, "GetPersonalityLibraryPath"))

            Wiz.MenuSaveLibrary.PerformClick()

            ' The file name joins company and name with an underscore, and an empty company is
            ' written as "Unknown".
            Assert.Equal(Path.Combine(Library, "Unknown_Fixture 1.d4"), Current(Wiz).FileName)
            Assert.True(File.Exists(Current(Wiz).FileName))
        Finally
            Wiz.Dispose()
            If Before Is Nothing Then
                Registry.LocalMachine.OpenSubKey("SOFTWARE\Weltezo\Desk\FactorySettings", True).DeleteValue("BaseDir")
            Else
                Registry.SetValue(Desk, "BaseDir", Before)
            End If
        End Try
    End Sub

End Class
