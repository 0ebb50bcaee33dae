Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality.Converters

Public Class WheelMappingTests

    ' The fixture's first Count attributes, added from the attribute pick-list as a drop on the tree does.
    Private Shared Function AddAttributes(Wiz As PersWiz, Count As Integer) As Attribute()
        ' Nodes(3) is the Attributes section, in the order StartTests checks.
        Dim AttributesNode = Wiz.FixtureTree.Nodes(0).Nodes(3)
        For Index = 0 To Count - 1
            ' AddToTree is given the template itself. The returned array then holds exactly the
            ' added attributes, because a new fixture starts with none.
            CallPrivate(Wiz, "AddToTree", AttributesNode, DirectCast(Wiz.AttributeList.Items(Index), TemplateListItem).Data)
        Next
        Return DirectCast(GetPrivate(Wiz, "Fixture"), Fixture).Attributes.ToArray()
    End Function

    ' A mode holding the given attributes, selected in the tree as the user would.
    Private Shared Function AddMode(Wiz As PersWiz, ParamArray Attributes() As Attribute) As Mode
        Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        Dim ModesNode = Wiz.FixtureTree.Nodes(0).Nodes(4)
        CallPrivate(Wiz, "AddToTree", ModesNode, New Mode(Fix))
        ' Nodes(0) is the mode just added, since the helper expects no earlier mode.
        Dim ModeNode = ModesNode.Nodes(0)
        For Each Attr In Attributes
            CallPrivate(Wiz, "AddToTree", ModeNode, Attr)
        Next
        ' The filter tests read the mode from the tree's selected node.
        Wiz.FixtureTree.SelectedNode = ModeNode
        Return Fix.Modes(0)
    End Function

    ' A drop of Item on Target, raised on the list so it goes through the form's Handles.
    Private Shared Sub Drop(Target As ListBox, Item As Object)
        ' The item itself is the drag data, and the drop is raised on the target list with a Move
        ' effect.
        CallPrivate(Target, "OnDragDrop", New DragEventArgs(New DataObject(Item), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    Private Shared Function Slot(Wiz As PersWiz, Attr As WheelElement) As PearlMappingCls.PearlAttrBank
        ' The Pearl slot is indexed by WheelConverter.D4WheelIndex of the attribute's current
        ' page, bank and wheel. A slot therefore exists only once the attribute sits on a D4
        ' wheel, and it moves when that wheel changes.
        Return DirectCast(GetPrivate(Wiz, "PearlMapping"), PearlMappingCls)(WheelConverter.D4WheelIndex(Attr.Page, Attr.Bank, Attr.Wheel))
    End Function

    <Fact>
    Public Sub AnAttributeDroppedOnColourWheel2OfPage2ShowsThereAfterARedraw()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = AddAttributes(Wiz, 1)(0)
            ' The page is chosen before the drop, so the drop stores page 2 on the attribute.
            Wiz.WMPage.Value = 2

            Drop(Wiz.WMColour2, Attr)
            ' Paging away and back redraws the lists. On page 1, Colour wheel 2 must not show the
            ' page 2 attribute.
            Wiz.WMPage.Value = 1
            Assert.DoesNotContain(Attr, Wiz.WMColour2.Items.Cast(Of Object))
            Wiz.WMPage.Value = 2

            ' Page, Bank and Wheel are compared as strings, as the drop stored them.
            Assert.Equal({"2", "Colour", "Wheel 2"}, {CStr(Attr.Page), Attr.Bank, Attr.Wheel})
            Assert.Contains(Attr, Wiz.WMColour2.Items.Cast(Of Object))
            Drop(Wiz.WMUnassigned, Attr)
            ' Dropping on the unassigned list clears the wheel to an empty string.
            Assert.Equal("", Attr.Wheel)
            Assert.Contains(Attr, Wiz.WMUnassigned.Items.Cast(Of Object))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PageUpAndPageDownStepThePageOfTheWheelTab()
        Dim Wiz = OpenPersWiz()
        Try
            ' Index 3 is taken as the wheel tab, where PageUp and PageDown step WMPage. From page
            ' 1 the three keys give 1 to 2 to 3 and back to 2.
            Wiz.ViewTabPages.SelectedIndex = 3
            CallPrivate(Wiz, "OnKeyDown", New KeyEventArgs(Keys.PageUp))
            CallPrivate(Wiz, "OnKeyDown", New KeyEventArgs(Keys.PageUp))
            CallPrivate(Wiz, "OnKeyDown", New KeyEventArgs(Keys.PageDown))
            Assert.Equal(2D, Wiz.WMPage.Value)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FilterByModeShowsTheModesListsAndCompatibilityItsAttributes()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attrs = AddAttributes(Wiz, 2)
            Dim Mode = AddMode(Wiz, Attrs(0))
            ' Attrs(1) joins only through the mode's cell master. The two filters are expected to
            ' pick opposite attributes.
            Mode.CellMaster.Add(New ModeAttribute(Mode, Attrs(1)))

            Wiz.FilterOnOff.Checked = True
            Assert.Equal({Attrs(1).Name}, Wiz.WMUnassigned.Items.Cast(Of WheelElement).Select(Function(A) A.Name))
            Wiz.WheelCompatibilityAttributesCheck.Checked = True
            Assert.Equal({Attrs(0).Name}, Wiz.WMUnassigned.Items.Cast(Of WheelElement).Select(Function(A) A.Name))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AllowCustomWheelIsKeptWhenTheListLosesTheFocusToTheBox()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attrs = AddAttributes(Wiz, 2)
            Dim Mode = AddMode(Wiz, Attrs(0), Attrs(1))
            Wiz.FilterOnOff.Checked = True
            ' The first of the mode's attributes is selected, so the custom wheel box shows its
            ' setting.
            Wiz.WMUnassigned.SelectedIndex = 0

            ' Leave is raised before the box is ticked, as when the focus moves from the list to
            ' the box. Selecting index 1 and then 0 reloads the box from the mode attribute, so a
            ' ticked box proves the value was stored.
            CallPrivate(Wiz.WMUnassigned, "OnLeave", EventArgs.Empty)
            Wiz.CustomChk.Checked = True
            Wiz.WMUnassigned.SelectedIndex = 1
            Wiz.WMUnassigned.SelectedIndex = 0

            Assert.True(Mode.Attributes(0).AllowCustomWheel)
            Assert.True(Wiz.CustomChk.Checked)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnAttributeOnABankWithNoListIsShownUnassigned()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = AddAttributes(Wiz, 1)(0)
            ' The Shutter bank has no list on the wheel tab, so the attribute must fall back to
            ' the unassigned list.
            Attr.Bank = "Shutter"
            Attr.Wheel = "Wheel 1"

            Wiz.WMPage.Value = 2
            Wiz.WMPage.Value = 1

            Assert.Contains(Attr, Wiz.WMUnassigned.Items.Cast(Of Object))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AnAttributeDroppedOnAPearlWheelShowsThereWithItsDetailsAndGoesBackToUnassigned()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = AddAttributes(Wiz, 1)(0)
            ' The D4 drop comes first so the attribute gets a D4 wheel and thus a Pearl slot.
            Drop(Wiz.WMGobo_11, Attr)
            Wiz.PWMPage.Value = 2

            Drop(Wiz.PWM_B3_W2, Attr)
            ' Selecting the item is expected to show its slot in the details grid.
            Wiz.PWM_B3_W2.SelectedIndex = 0

            ' Bank 3, wheel 2 on Pearl page 2 is expected to store bank 13 and wheel 2 in the
            ' slot.
            Assert.Equal({13, 2}, {Slot(Wiz, Attr).Bank, CInt(Slot(Wiz, Attr).Wheel)})
            Assert.Same(Slot(Wiz, Attr), Wiz.PearlDetailsGrd.SelectedObject)
            Drop(Wiz.PWM_Unassigned, Attr)
            ' A bank of 0 marks the slot as unassigned.
            Assert.Equal(0, Slot(Wiz, Attr).Bank)
            Assert.Contains(Attr, Wiz.PWM_Unassigned.Items.Cast(Of Object))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub APearlSlotWithABankButNoWheelIsShownUnassigned()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = AddAttributes(Wiz, 1)(0)
            Drop(Wiz.WMGobo_11, Attr)
            Slot(Wiz, Attr).Bank = 3
            ' A bank with wheel 0 counts as no placement, so after the page flip redraws the lists
            ' the attribute shows as unassigned.
            Slot(Wiz, Attr).Wheel = 0

            Wiz.PWMPage.Value = 2
            Wiz.PWMPage.Value = 1

            Assert.Contains(Attr, Wiz.PWM_Unassigned.Items.Cast(Of Object))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ThePearlFilterBoxShowsOnlyTheModesAttributes()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attrs = AddAttributes(Wiz, 2)
            AddMode(Wiz, Attrs(1))

            ' Turning on the Pearl filter is expected to turn on the main filter too, leaving only
            ' the selected mode's attribute.
            Wiz.PearlFilterOnOff.Checked = True

            Assert.True(Wiz.FilterOnOff.Checked)
            Assert.Equal({Attrs(1)}, Wiz.PWM_Unassigned.Items.Cast(Of Object))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub APearlMappingExportedAndImportedGivesTheSame301Slots()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = AddAttributes(Wiz, 1)(0)
            Drop(Wiz.WMGobo_11, Attr)
            Drop(Wiz.PWM_B4_W1, Attr)
            Slot(Wiz, Attr).Inverted = True
            Dim Map = DirectCast(GetPrivate(Wiz, "PearlMapping"), PearlMappingCls)
            ' Each of the 301 slots is flattened to one string of all five fields, so the
            ' comparison covers every field of every slot.
            Dim Before = Enumerable.Range(0, 301).Select(Function(I) String.Join(",", Map(I).Bank, Map(I).Wheel, Map(I).Channel, Map(I).Attribute, Map(I).Inverted)).ToArray()
            Dim Exported = Path.Combine(NewFolder(), "Map.xml")

            ' What Export and Import do once their file dialogs are answered.
            Map.Save(New FileInfo(Exported))
            ' Loading the default mapping in between overwrites the slots. The final match
            ' therefore shows that the exported file alone restored them.
            Map.Load(New FileInfo("PearlMapping.xml"))
            Map.Load(New FileInfo(Exported))

            Assert.Equal(Before, Enumerable.Range(0, 301).Select(Function(I) String.Join(",", Map(I).Bank, Map(I).Wheel, Map(I).Channel, Map(I).Attribute, Map(I).Inverted)).ToArray())
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SavePearlWheelMappingWritesAPwmThatOpenReadsBackAndIsKeptInTheConfig()
        Dim Home = NewFolder()
        Dim Wiz = OpenPersWiz(Home)
        Try
            Dim Attr = AddAttributes(Wiz, 1)(0)
            Drop(Wiz.WMGobo_11, Attr)
            Drop(Wiz.PWM_B5_W1, Attr)
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Fix.FileName = Path.Combine(Home, "Spot.d4")

            Wiz.MnuSaveWheelMap.PerformClick()
            Wiz.MenuItem3.PerformClick()
            Wiz.Close()
            ' The shared option is reset before reopening, so the checked menu item after the
            ' reopen must come from the saved configuration.
            PersonalityHelper.SaveWheelMapping = False

            Wiz = OpenPersWiz(Home)
            Assert.True(Wiz.MnuSaveWheelMap.Checked)
            Assert.True(File.Exists(Path.Combine(Home, "Spot.pwm")))
            ' LoadFile is expected to return True and to read the Spot.pwm written beside Spot.d4.
            ' The first attribute's slot is back on bank 5, from the drop on PWM_B5_W1.
            Assert.True(CallPrivate(Wiz, "LoadFile", New FileInfo(Fix.FileName)))
            Assert.Equal(5, Slot(Wiz, DirectCast(GetPrivate(Wiz, "Fixture"), Fixture).Attributes(0)).Bank)
        Finally
            Wiz.Dispose()
            ' SaveWheelMapping is shared state, so it is reset even when an assert fails.
            PersonalityHelper.SaveWheelMapping = False
        End Try
    End Sub

End Class
