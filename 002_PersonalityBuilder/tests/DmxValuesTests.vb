Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Helpers

''' <summary>
''' Tests of the DMX Values and Channels tabs; every test builds its attributes through
''' AddAttribute, switches tabs with the View menu items and disposes the form in Finally.
''' </summary>
Public Class DmxValuesTests

    ''' <summary>
    ''' Adds the template attribute Name with a double-click in the attribute list, selects it in
    ''' the tree and gives it the functions of the picker list FuncList by double-clicks.
    ''' </summary>
    Private Shared Function AddAttribute(Wiz As PersWiz, Name As String, FuncList As ListView) As Attribute
        ' First throws if no template item has this text, which fails the test at once.
        Dim Item = Wiz.AttributeList.Items.Cast(Of ListViewItem).First(Function(I) I.Text = Name)
        ' The focused item is set before the private double-click handler is called directly,
        ' standing in for the user's double-click.
        Wiz.AttributeList.FocusedItem = Item
        CallPrivate(Wiz, "AttributeList_DoubleClick", Wiz.AttributeList, EventArgs.Empty)
        Dim Fixture = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        ' The attribute just added is taken as the last one in the fixture's list.
        Dim Attr = Fixture.Attributes.Last()
        ' Selecting the new attribute's node makes it the target of the function double-clicks
        ' below.
        Wiz.FixtureTree.SelectedNode = FindNode(Wiz.FixtureTree.Nodes, Attr)
        ' With Nothing the attribute is left without functions, as ShowMode needs for Dimmer and
        ' Pan.
        If FuncList IsNot Nothing Then
            For Each FuncItem As ListViewItem In FuncList.Items
                FuncList.FocusedItem = FuncItem
                CallPrivate(Wiz, "FunctionsLst_DoubleClick", FuncList, EventArgs.Empty)
            Next
        End If
        Return Attr
    End Function

    ''' <summary>
    ''' Depth-first search over all levels of the tree; returns the first FixtureNode whose Data is
    ''' the very same object, or Nothing when none matches.
    ''' </summary>
    Private Shared Function FindNode(Nodes As TreeNodeCollection, Data As Object) As TreeNode
        For Each Node As TreeNode In Nodes
            If TypeOf Node Is FixtureNode AndAlso DirectCast(Node, FixtureNode).Data Is Data Then Return Node
            Dim Found = FindNode(Node.Nodes, Data)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Joins each function's start and end, for example "0-63 64-127", so a whole layout is
    ''' compared in one assertion.
    ''' </summary>
    Private Shared Function Ranges(Attr As Attribute) As String
        Return String.Join(" ", Attr.Functions.Select(Function(F) F.DMXStart & "-" & F.DMXEnd))
    End Function

    ''' <summary>
    ''' The Shutter attribute with the four Beam functions, shown on the DMX Values tab.
    ''' </summary>
    Private Shared Function ShowShutter(Wiz As PersWiz) As Attribute
        Dim Attr = AddAttribute(Wiz, "Shutter", Wiz.BLst)
        Wiz.VDMXValues.PerformClick()
        Return Attr
    End Function

    Private Shared Sub AutoAssign(Wiz As PersWiz, StartText As String, EndText As String)
        Wiz.AssignStart.Text = StartText
        Wiz.AssignEnd.Text = EndText
        Wiz.AssignBut.PerformClick()
    End Sub

    <Fact>
    Public Sub AutoAssignSpreadsFourFunctionsOverTheRange()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            AutoAssign(Wiz, "0", "255")
            ' 0 to 255 holds 256 values; split over four functions, each gets 64: 0-63, 64-127,
            ' 128-191 and 192-255.
            Assert.Equal("0-63 64-127 128-191 192-255", Ranges(Attr))
            ' Row 3, column 2 is the fourth function's start, shown as grid text.
            Assert.Equal("192", Wiz.ValuesGrd(3, 2))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AutoAssignWithTheStartAboveTheEndCountsDownWithoutOverlap()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            AutoAssign(Wiz, "255", "0")
            ' Counting down, each range runs from high to low and the next one starts one below,
            ' so 192 and 191 are never shared.
            Assert.Equal("255-192 191-128 127-64 63-0", Ranges(Attr))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AutoAssignKeepsToTheSelectedRows()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            Wiz.ValuesGrd.Select(1)
            Wiz.ValuesGrd.Select(2)
            AutoAssign(Wiz, "100", "199")
            ' Only rows 1 and 2 take part: 100 to 199 holds 100 values, so each gets 50, giving
            ' 100-149 and 150-199; row 0, not selected, keeps 0-255.
            Assert.Equal("0-255 100-149 150-199 201-255", Ranges(Attr))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AssignOneValueGivesEachFunctionASingleValue()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            Wiz.AssignOneChk.Checked = True
            AutoAssign(Wiz, "0", "255")
            ' Each function is given only the start of its 64-value share as both start and end.
            Assert.Equal("0-0 64-64 128-128 192-192", Ranges(Attr))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EndFromStartEndsEachRangeBeforeTheNextStart()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            Wiz.AssignOneChk.Checked = True
            AutoAssign(Wiz, "0", "255")
            Wiz.btn_EndFromStart.PerformClick()
            ' Each end becomes one below the next start (64 gives 63, 128 gives 127, 192 gives
            ' 191), and the last function, with no next start, ends at 255.
            Assert.Equal("0-63 64-127 128-191 192-255", Ranges(Attr))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub StartFromEndStartsEachRangeAfterThePreviousEnd()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            Wiz.AssignOneChk.Checked = True
            AutoAssign(Wiz, "0", "255")
            Wiz.btn_StartFromEnd.PerformClick()
            ' Each start becomes one above the previous end: ends 0, 64 and 128 give starts 1, 65
            ' and 129, while the first keeps 0-0.
            Assert.Equal("0-0 1-64 65-128 129-192", Ranges(Attr))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PadTextToLinePadsTheWheelDisplayTo14Characters()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            Wiz.ValuesGrd(0, 4) = "Open"
            Wiz.btn_LinePad.PerformClick()
            ' Column 4 is the display text: "Open" gains 10 spaces to reach 14 characters, and an
            ' empty text becomes 14 spaces.
            Assert.Equal("Open          ", Attr.Functions(0).DisplayText)
            Assert.Equal(New String(" "c, 14), Attr.Functions(1).DisplayText)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub HexadecimalShowsAndParsesValuesAndRefusesOtherText()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Attr = ShowShutter(Wiz)
            Wiz.DVHex.PerformClick()
            ' In hexadecimal, the first function's end of 255 shows as "FF", and typed values are
            ' read as hex, so "80" becomes 128.
            Assert.Equal("FF", Wiz.ValuesGrd(0, 3))
            Wiz.ValuesGrd(0, 2) = "80"
            Assert.Equal(128, Attr.Functions(0).DMXStart)
            ' Text that is not hex throws FormatException and leaves the stored start at 128.
            Assert.Throws(Of FormatException)(Sub() Wiz.ValuesGrd(0, 2) = "XYZ")
            Assert.Equal(128, Attr.Functions(0).DMXStart)
            AutoAssign(Wiz, "80", "FF")
            ' The hex bounds 80 to FF are 128 to 255, 128 values, so each of the four functions
            ' gets 32.
            Assert.Equal("128-159 160-191 192-223 224-255", Ranges(Attr))
        Finally
            Wiz.Dispose()
            ' The input type is a shared setting that outlives the form, so it is put back to
            ' Decimal for the other tests.
            PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Decimal
        End Try
    End Sub

    ''' <summary>
    ''' A mode (the template mode, as dropped on Modes) with Dimmer at 8 bits and Pan at 16 bits
    ''' added from the Created Attributes list, shown on the Channels tab.
    ''' </summary>
    Private Shared Function ShowMode(Wiz As PersWiz) As Mode
        AddAttribute(Wiz, "Dimmer", Nothing)
        ' Pan at 16 bits needs two channels, which gives the "2,3" offset in the auto-assign test.
        AddAttribute(Wiz, "Pan", Nothing).MaxResolution = ResolutionValues.Bits16
        Dim Fixture = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        ' Passing the first template mode to AddToTree on the ModesRoot node does the same work as
        ' a drop on Modes.
        Dim ModesRoot = Wiz.FixtureTree.Nodes(0).Nodes.Cast(Of FixtureNode).First(Function(N) N.Type = "ModesRoot")
        CallPrivate(Wiz, "AddToTree", ModesRoot, DirectCast(Wiz.ModesList.Items(0), TemplateListItem).Data)
        Dim Mode = Fixture.Modes(0)
        For i = 0 To 1
            ' The mode's node is selected again before each double-click, so both Created
            ' Attributes items 0 and 1 are added to this mode.
            Wiz.FixtureTree.SelectedNode = FindNode(Wiz.FixtureTree.Nodes, Mode)
            Wiz.CreatedList.FocusedItem = Wiz.CreatedList.Items(i)
            CallPrivate(Wiz, "CreatedList_DoubleClick", Wiz.CreatedList, EventArgs.Empty)
        Next
        Wiz.VChannels.PerformClick()
        Return Mode
    End Function

    <Fact>
    Public Sub ChannelsAutoAssignLaysTheAttributesOnConsecutiveChannels()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Mode = ShowMode(Wiz)
            ' Column 3 holds the channel offset; the odd starting values 7 and "9,10" show that
            ' auto-assign replaces them rather than keeping them.
            Wiz.ChannelsGrd(0, 3) = "7"
            Wiz.ChannelsGrd(1, 3) = "9,10"
            Wiz.AutoAssignBut.PerformClick()
            ' Counting from channel 1, the 8-bit Dimmer takes channel 1 and the 16-bit Pan takes
            ' the next two.
            Assert.Equal({"Dimmer 1", "Pan 2,3"}, Mode.Attributes.Select(Function(A) A.Name & " " & A.ChannelOffset).ToArray())
            Assert.Equal("2,3", Wiz.ChannelsGrd(1, 3))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CompatibilityAttributesAreShownWhenTheModeHasCells()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Mode = ShowMode(Wiz)
            Assert.False(Wiz.ChannelsCompatibilityAttributesCheck.Enabled)
            Mode.AddCell(Mode.Name, False, True)
            ' Switching to another tab and back makes the Channels tab show the cell just added.
            Wiz.VProperties.PerformClick()
            Wiz.VChannels.PerformClick()
            Assert.True(Wiz.ChannelsCompatibilityAttributesCheck.Enabled)
            Assert.False(Wiz.AutoAssignBut.Enabled)
            ' With cells present, the grid lists cells and auto-assign is off; checking the box
            ' lists the attributes instead and turns auto-assign back on.
            Assert.Equal("Cell 1", Wiz.ChannelsGrd(0, 1))
            Wiz.ChannelsCompatibilityAttributesCheck.Checked = True
            Assert.True(Wiz.AutoAssignBut.Enabled)
            Assert.Equal("Dimmer", Wiz.ChannelsGrd(0, 1))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheViewMenuSwitchesTheTab()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Items = {Wiz.VProperties, Wiz.VDMXValues, Wiz.VChannels, Wiz.VWheelMapping, Wiz.VLocateValues, Wiz.VCells}
            Dim Tabs = {Wiz.PropertiesTab, Wiz.ValueTab, Wiz.ChannelsTab, Wiz.WheelMappingTab, Wiz.LocateTab, Wiz.CellsTab}
            ' Going from the last item to the first, each click has to move away from the tab the
            ' previous click chose.
            For i = Items.Length - 1 To 0 Step -1
                Items(i).PerformClick()
                Assert.Same(Tabs(i), Wiz.ViewTabPages.SelectedTab)
            Next
        Finally
            Wiz.Dispose()
        End Try
    End Sub

End Class
