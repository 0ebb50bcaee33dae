Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Helpers

''' <summary>
''' Drives the personality builder's Wizard and its main window through their controls and private
''' handlers, then checks the Fixture they edit. Each wizard test opens a Wizard with OpenWizard,
''' adds attributes with AddAttributes, and compares the list views (read with Texts) against the
''' fixture's Attributes, Modes or Functions, so list order and model order are checked together.
''' Every test disposes its form in Finally so that no window outlives its test. The debug and
''' quick-start tests also put back the shared setting or file they change.
''' </summary>
Public Class WizardTests

    ''' <summary>
    ''' Shows the wizard without ShowDialog, on a new fixture set as ShowDialog sets it, at its
    ''' Attributes tab.
    ''' </summary>
    Private Function OpenWizard(Fix As Fixture) As Wizard
        ' The shared _DefaultTemplates field is filled first, from the Templates folder beside the
        ' test binaries. The available attribute and function lists then come from that folder.
        GetType(D4Templates).GetField("_DefaultTemplates", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, New D4Templates(New DirectoryInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates"))))
        Dim W As New Wizard()
        W.GetType().GetField("_Fixture", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(W, Fix)
        ' The property grid wraps the same Fix object, so the grid and the asserts see one
        ' fixture.
        W.PropertyGrid1.SelectedObject = New FixtureSummary(Fix)
        W.Show()
        W.TabCtrlWizard.SelectedTab = W.TabAttributes
        ' DoEvents lets Show and the tab change finish, so the list views have items and cell
        ' bounds before a test clicks them.
        Application.DoEvents()
        Return W
    End Function

    ''' <summary>
    ''' Selects exactly the items whose text matches a name and deselects the rest, then clicks Add.
    ''' Names missing from the list are skipped.
    ''' </summary>
    Private Sub AddAttributes(W As Wizard, ParamArray Names() As String)
        W.AvailableAttributesList.SelectedItems.Clear()
        For Each Item As ListViewItem In W.AvailableAttributesList.Items
            Item.Selected = Names.Contains(Item.Text)
        Next
        W.Add_Button.PerformClick()
    End Sub

    ''' <summary>
    ''' Returns the item texts in display order, which tests compare with the fixture's collection
    ''' order.
    ''' </summary>
    Private Shared Function Texts(List As ListView) As String()
        Return List.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray()
    End Function

    <Fact>
    Public Sub TwoAttributesOneTicked16BitGiveOneMode3Dmx16Bit()
        Dim Fix As New Fixture With {.Name = "Fixture 1"}
        Dim W = OpenWizard(Fix)
        Try
            AddAttributes(W, "Dimmer", "Pan")
            ' The user ticks Pan's 16-bit cell.
            Dim Cell = W.SelectedAttributesList.Items(1).SubItems(1).Bounds
            ' The point is 5 and 2 pixels inside the cell, so the handler's hit test lands on
            ' column 1.
            CallPrivate(W, "SelectedAttributesList_MouseUp", W.SelectedAttributesList, New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 5, Cell.Y + 2, 0))
            W.OK_Button.PerformClick()

            Assert.Equal({"Dimmer", "Pan"}, Fix.Attributes.Select(Function(A) A.Name).ToArray())
            Assert.Equal("Intensity", W.SelectedAttributesList.Items(0).ImageKey)
            ' Dimmer at 8 bit takes one channel and Pan at 16 bit takes two, which gives 3
            ' channels and offsets "1" and "2,3".
            Assert.Equal("3 DMX, 16bit", Fix.Modes.Single().Name)
            Assert.Equal({"1", "2,3"}, Fix.Modes(0).Attributes.Select(Function(A) A.ChannelOffset).ToArray())
        Finally
            W.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AClickOnTheNameLeavesItsResolutionAndName()
        Dim Fix As New Fixture
        Dim W = OpenWizard(Fix)
        Try
            AddAttributes(W, "Dimmer", "Pan")
            ' Column 0 is the name cell, so this click must change neither the resolution nor the
            ' text.
            Dim Cell = W.SelectedAttributesList.Items(0).SubItems(0).Bounds
            CallPrivate(W, "SelectedAttributesList_MouseUp", W.SelectedAttributesList, New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 5, Cell.Y + 2, 0))

            Assert.Equal(ResolutionValues.Bits8, Fix.Attributes(0).MaxResolution)
            Assert.Equal("Dimmer", W.SelectedAttributesList.Items(0).Text)
        Finally
            W.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MovesAndRemovesKeepTheFixtureInTheListsOrderAndDropTheTabs()
        Dim Fix As New Fixture
        Dim W = OpenWizard(Fix)
        Try
            AddAttributes(W, "Dimmer", "Pan", "Colour1", "Control")
            W.SelectedAttributesList.Items(2).Selected = True
            W.SelectedAttributesList.Items(3).Selected = True
            ' Both selected items move up one place together: Dimmer, Pan, Colour1, Control
            ' becomes Dimmer, Colour1, Control, Pan.
            W.MoveUp_Button.PerformClick()
            Assert.Equal({"Dimmer", "Colour1", "Control", "Pan"}, Texts(W.SelectedAttributesList))
            Assert.Equal(Texts(W.SelectedAttributesList), Fix.Attributes.Select(Function(A) A.Name).ToArray())

            ' The selection still holds Colour1 and Control, so Move Down restores the first order
            ' and Remove drops those two.
            W.MoveDown_Button.PerformClick()
            W.Remove_Button.PerformClick()
            Assert.Equal({"Dimmer", "Pan"}, Fix.Attributes.Select(Function(A) A.Name).ToArray())
            ' The assert shows that no tab is left for the removed attributes, and none exists for
            ' Dimmer or Pan.
            Assert.Equal({"Fixture Info", "Attributes"}, W.TabCtrlWizard.TabPages.Cast(Of TabPage).Select(Function(T) T.Text).ToArray())
        Finally
            W.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheAttributeTabsAddPutsAFunctionTemplateOnTheAttribute()
        Dim Fix As New Fixture
        Dim W = OpenWizard(Fix)
        Try
            AddAttributes(W, "Colour1")
            ' Index 2 is the first tab after Fixture Info and Attributes, here Colour1's. DoEvents
            ' lets its WizardAttributeControl appear.
            W.TabCtrlWizard.SelectedIndex = 2
            Application.DoEvents()
            Dim Tab = DirectCast(W.TabCtrlWizard.SelectedTab.Controls(0), WizardAttributeControl)
            Tab.AvailableFunctionsList.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "Red").Selected = True
            Tab.Add_Button.PerformClick()

            Dim Red = Fix.Attributes(0).Functions.Single()
            Assert.Equal("Red", Red.Name)
            ' Each added function's Parent is the attribute that owns it.
            Assert.Same(Fix.Attributes(0), Red.Parent)
            Assert.Equal({"Red"}, Texts(Tab.SelectedFunctionsList))
        Finally
            W.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheAttributeTabsButtonsKeepTheFunctionsInTheListsOrder()
        Dim Fix As New Fixture
        Dim W = OpenWizard(Fix)
        Try
            AddAttributes(W, "Colour1")
            W.TabCtrlWizard.SelectedIndex = 2
            Application.DoEvents()
            Dim Tab = DirectCast(W.TabCtrlWizard.SelectedTab.Controls(0), WizardAttributeControl)
            Dim Functions = Fix.Attributes(0).Functions
            ' Red is added twice, one click at a time, with the selection cleared before each add.
            For Each Name In {"Red", "Green", "Blue", "Red"}
                Tab.AvailableFunctionsList.SelectedItems.Clear()
                Tab.AvailableFunctionsList.Items.Cast(Of ListViewItem).First(Function(I) I.Text = Name).Selected = True
                Tab.Add_Button.PerformClick()
            Next
            ' The second Red gets an Id of its own.
            Assert.Equal({2, 3, 4, 5}, Functions.Select(Function(F) F.Id).ToArray())

            ' Item 2 is Blue. The first two Move Up clicks take it to the top, and the third
            ' leaves it there.
            Tab.SelectedFunctionsList.Items(2).Selected = True
            Tab.MoveUp_Button.PerformClick()
            Tab.MoveUp_Button.PerformClick()
            Tab.MoveUp_Button.PerformClick()
            Assert.Equal({"Blue", "Red", "Green", "Red"}, Texts(Tab.SelectedFunctionsList))
            ' Move Down returns Blue to index 1, giving Red, Blue, Green, Red. Selecting item 3
            ' adds the second Red to the selection, so Remove deletes Blue and that Red.
            Tab.MoveDown_Button.PerformClick()
            Tab.SelectedFunctionsList.Items(3).Selected = True
            Tab.Remove_Button.PerformClick()
            Assert.Equal({"Red", "Green"}, Functions.Select(Function(F) F.Name).ToArray())
            Assert.Equal({"Red", "Green"}, Texts(Tab.SelectedFunctionsList))

            ' Remove All empties both the model and the list, whatever is selected.
            Tab.RemoveAll_Button.PerformClick()
            Assert.Empty(Functions)
            Assert.Empty(Tab.SelectedFunctionsList.Items)
        Finally
            W.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DebugStartReloadAndStopAreEnabledInTurn()
        ' DebugApplication is shared, so its old value is kept and restored in Finally for the
        ' other tests.
        Dim Application = PersonalityHelper.DebugApplication
        PersonalityHelper.DebugApplication = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Desk.exe")
        Dim Wiz = OpenPersWiz()
        Try
            ' The Debug menu is behind the feature gate: its handlers are called.
            CallPrivate(Wiz, "DbgStart_Click", Wiz.DbgStart, EventArgs.Empty)
            ' After Start, Start is disabled while Reload and Stop are enabled. After Stop, the
            ' states reverse and debugging has ended.
            Assert.Equal({False, True, True}, {Wiz.DbgStart.Enabled, Wiz.DbgReload.Enabled, Wiz.DbgStop.Enabled})
            CallPrivate(Wiz, "DbgReload_Click", Wiz.DbgReload, EventArgs.Empty)
            CallPrivate(Wiz, "DbgStop_Click", Wiz.DbgStop, EventArgs.Empty)
            Assert.Equal({True, False, False}, {Wiz.DbgStart.Enabled, Wiz.DbgReload.Enabled, Wiz.DbgStop.Enabled})
            Assert.False(Wiz.PersonalityDebug.Debugging)
        Finally
            Wiz.Dispose()
            PersonalityHelper.DebugApplication = Application
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndCopyrightOfTheProgramsFile()
        ' The version info is read from the file of the assembly that holds AboutFrm, which is the
        ' same source the About form formats.
        Dim Info = FileVersionInfo.GetVersionInfo(GetType(AboutFrm).Assembly.Location)
        Using About As New AboutFrm
            Assert.Equal("1.0", About.GetVersionString(Info))
        End Using
        Assert.Equal("Copyright 2003 - 2019 Weltezo Ltd.", Info.LegalCopyright)
    End Sub

    <Fact>
    Public Sub TheQuickStartGuideShowsWhenItIsBesideTheProgram()
        Dim Guide = Path.Combine(Application.StartupPath, "Quick Start Guide.rtf")
        ' The guide is copied beside the program, overwriting any older copy, before the window
        ' opens, so the menu can find it.
        File.Copy("Quick Start Guide.rtf", Guide, True)
        Dim Wiz = OpenPersWiz()
        Try
            Assert.True(Wiz.QuickStartGuideMenu.Visible)
            Assert.StartsWith("{\rtf1", File.ReadAllText(Guide))
        Finally
            Wiz.Dispose()
            File.Delete(Guide)
        End Try
    End Sub

    <Fact>
    Public Sub SourceControlSettingsWrittenAtCloseAreReadBack()
        ' Both windows get the same Home folder, so the second one reads what the first left
        ' there.
        Dim Home = NewFolder()
        Dim Wiz = OpenPersWiz(Home)
        Dim Saved = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        Saved.FileName = Path.Combine(Home, "Spot.d4")
        ' A saved fixture file in Home gives the window a real file before its settings are
        ' changed.
        Saved.Save(True, True, True)
        ' As the Properties dialog's OK leaves them.
        Dim Settings As New Dictionary(Of String, String) From {
            {"_SourceControlDatabase", "\\server\db"}, {"_SourceControlUserName", "jo"}, {"_SourceControlPassword", "pw"},
            {"_SourceControlProjectName", "$/Fixtures"}, {"_SourceControlLocalDirectory", "/home/jo/fixtures"}}
        ' The private fields are set directly, standing in for the Properties dialog.
        For Each Setting In Settings
            Wiz.GetType().GetField(Setting.Key, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Wiz, Setting.Value)
        Next
        ' Close is the only step between setting the fields and reopening, so the readback checks
        ' what Close persisted.
        Wiz.Close()

        Wiz = OpenPersWiz(Home)
        Try
            For Each Setting In Settings
                Assert.Equal(Setting.Value, GetPrivate(Wiz, Setting.Key))
            Next
        Finally
            Wiz.Dispose()
        End Try
    End Sub

End Class
