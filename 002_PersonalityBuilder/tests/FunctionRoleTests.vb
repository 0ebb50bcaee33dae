Imports System.Drawing
Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Extensions.TagExtension

Public Class FunctionRoleTests

    ''' <summary>
    ''' Adds an attribute with functions of the given ranges (ids 1, 2, …) and display to the new
    ''' fixture, and right-clicks the last one in the tree, which opens its context menu.
    ''' </summary>
    Private Function RightClickNewFunction(Wiz As PersWiz, Display As DisplayTextFormat, ParamArray Ranges() As Integer) As [Function]
        ' Fixture is private on PersWiz, so both reads go through reflection; the attribute keeps
        ' Id 100 whatever the range count.
        Dim Attr As New Attribute(GetPrivate(Wiz, "Fixture")) With {.Id = 100, .Name = "Roles"}
        ' Ranges is read as (start, end) pairs, so it needs an even count or Ranges(i + 1) runs
        ' past the end. For 0, 100, 0, 255: i = 0 gives Id 1, DMX 0–99, range 0–100; i = 2 gives
        ' Id 2, DMX 100–199, range 0–255.
        For i = 0 To Ranges.Length - 1 Step 2
            Attr.Functions.Add(New [Function](Attr) With {.Id = i \ 2 + 1, .Name = "Range " & i \ 2 + 1, .DMXStart = i * 50, .DMXEnd = i * 50 + 99, .RangeStart = Ranges(i), .RangeEnd = Ranges(i + 1), .Display = New DisplayText(Display)})
        Next
        ' RightClick finds the node through the function's tag, so the tree must hold the new
        ' function once the attribute is added here.
        DirectCast(GetPrivate(Wiz, "Fixture"), Fixture).Attributes.Add(Attr)
        RightClick(Wiz, Attr.Functions.Last())
        Return Attr.Functions.Last()
    End Function

    ''' <summary>
    ''' Right-clicks the function's node. Mono runs a context menu in a message loop of its own;
    ''' the menu is hidden as soon as that loop runs, so the click returns.
    ''' </summary>
    Private Sub RightClick(Wiz As PersWiz, Func As [Function])
        Dim Node As TreeNode = Func.GetTag()
        ' EnsureVisible expands and scrolls so that Node.Bounds are real on-screen coordinates for
        ' the mouse event below.
        Node.EnsureVisible()
        ' Both menus get the handler because the form, not the test, decides which one the
        ' right-click opens; both are removed once the call returns so later popups stay open.
        AddHandler Wiz.FunctionContext.Popup, AddressOf CloseWhenShown
        AddHandler Wiz.FunctionRangeContext.Popup, AddressOf CloseWhenShown
        ' The handler is private, so it is invoked directly with a right-button event 4 pixels
        ' inside the node's bounds, where a hit test lands on that node.
        CallPrivate(Wiz, "FixtureTree_MouseUp", Wiz.FixtureTree, New MouseEventArgs(MouseButtons.Right, 1, Node.Bounds.X + 4, Node.Bounds.Y + 4, 0))
        RemoveHandler Wiz.FunctionContext.Popup, AddressOf CloseWhenShown
        RemoveHandler Wiz.FunctionRangeContext.Popup, AddressOf CloseWhenShown
    End Sub

    Private Sub CloseWhenShown(sender As Object, e As EventArgs)
        Dim Menu As ContextMenu = sender
        ' Hide is queued with BeginInvoke rather than called now: Popup fires before the menu's
        ' own loop starts, so the queued call runs inside that loop, and hiding the private Wnd
        ' control ends it.
        Menu.SourceControl.BeginInvoke(New MethodInvoker(Sub() DirectCast(GetPrivate(Menu, "Wnd"), Control).Hide()))
    End Sub

    <Fact>
    Public Sub ALevelGivesTheFunctionTheRoleAndIsTickedAgain()
        Dim Wiz = OpenPersWiz()
        Try
            ' The suffix of a role item is a share of the function's range: on 0–100, the 100 item
            ' gives 100, and on 0–255 the 50 item gives 127 (see the last test).
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.None, 0, 100)
            Wiz.FRCLocate_100.PerformClick()
            Dim Attr As Attribute = Func.Parent
            ' Locate equals 1, the Id of the helper's only function here; the second right-click
            ' checks that the stored level ticks the same item again.
            Assert.Equal({1, 100}, {Attr.Locate, Attr.LocateAt})
            RightClick(Wiz, Func)
            Assert.True(Wiz.FRCLocate_100.Checked)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RemoveTakesTheRoleAway()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.None, 0, 100)
            Wiz.FRCClear_0.PerformClick()
            Wiz.FRCClear_Remove.PerformClick()
            Dim Attr As Attribute = Func.Parent
            ' -1 in both the function and level fields is how an attribute holds no role.
            Assert.Equal({-1, -1}, {Attr.Clear, Attr.ClearAt})
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ATickedRoleItemTakesTheRoleAway()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.Percentage, 0, 100)
            Dim Attr As Attribute = Func.Parent
            Wiz.FCPowerOn.PerformClick()
            Assert.Equal(1, Attr.PowerOn)
            RightClick(Wiz, Func)
            Assert.True(Wiz.FCPowerOn.Checked)
            ' Clicking the already ticked item toggles the role off, clearing both fields to -1
            ' rather than setting the level again.
            Wiz.FCPowerOn.PerformClick()
            Assert.Equal({-1, -1}, {Attr.PowerOn, Attr.PowerOnAt})
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OtherSetsTheLevelChosenInTheValueDialog()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.None, 0, 200)
            ' The dialog is modal: its loop runs this, which picks 30 and presses Set.
            Wiz.BeginInvoke(New MethodInvoker(Sub()
                                                  Dim Dlg = Application.OpenForms.OfType(Of DMXValueDlg)().Single()
                                                  Dlg.ValueUD.Value = 30
                                                  Dlg.SetBut.PerformClick()
                                              End Sub))
            ' PerformClick blocks inside the modal dialog; the delegate posted above only runs
            ' once that loop pumps messages, so it finds the open DMXValueDlg and ends it with
            ' Set.
            Wiz.FRCLowlight_Other.PerformClick()
            Dim Attr As Attribute = Func.Parent
            ' The level chosen in the dialog is stored as given, 30 on a 0–200 range, not as a
            ' share.
            Assert.Equal({1, 30}, {Attr.Lowlight, Attr.LowlightAt})
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheLocateValuesTabShowsTheRoleChosenByItsButton()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.None, 0, 100)
            Wiz.VLocateValues.PerformClick()
            Wiz.LocateRdo3.Checked = True
            Wiz.FRCHighlight_50.PerformClick()
            ' The grid has one row per attribute in the fixture's order, so the attribute's index
            ' picks its row; column 1 holds the function name and column 2 the level.
            Dim Row = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture).Attributes.IndexOf(Func.Parent)
            Assert.Equal("Highlight Values", Wiz.LocatesGrd.CaptionText)
            Assert.Equal({"Range 1", "50"}, {Wiz.LocatesGrd(Row, 1), Wiz.LocatesGrd(Row, 2)})
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheTreeIconShowsEachRoleOnItsOwnSide()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.None, 0, 100)
            Wiz.FRCLocate_0.PerformClick()
            Wiz.FRCPowerOn_0.PerformClick()
            Wiz.FRCHighlight_0.PerformClick()
            Dim Node As TreeNode = Func.GetTag()
            ' The icon is looked up by the node's ImageKey in the tree's image list; pixels (8,
            ' 0), (8, 15) and (0, 8) are the top, bottom and left edges of a 16-pixel image.
            Dim Icon = DirectCast(Wiz.FixtureTree.ImageList.Images(Node.ImageKey), Bitmap)
            ' Top green (Locate), bottom red (Power On), left yellow (Highlight).
            Assert.Equal({Color.LightGreen.ToArgb(), Color.Red.ToArgb(), Color.Yellow.ToArgb()},
                         {Icon.GetPixel(8, 0).ToArgb(), Icon.GetPixel(8, 15).ToArgb(), Icon.GetPixel(0, 8).ToArgb()})
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AHalfLevelOfAnOddRangeIsTickedAgain()
        Dim Wiz = OpenPersWiz()
        Try
            ' Two pairs give two functions, and Func is the second, with range 0–255; half of 255
            ' is 127.5, stored as 127.
            Dim Func = RightClickNewFunction(Wiz, DisplayTextFormat.None, 0, 100, 0, 255)
            Wiz.FRCHighlight_50.PerformClick()
            RightClick(Wiz, Func)
            Assert.Equal(127, DirectCast(Func.Parent, Attribute).HighlightAt)
            ' This passes only if the menu maps the stored 127 back to its 50 item.
            Assert.True(Wiz.FRCHighlight_50.Checked)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

End Class
