Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Extensions
Imports Weltezo.Personality.Builder.Helpers

''' <summary>
''' Auto-palette, Auto-macro, palette and macro templates and the Swatch tab, on fixtures built in
''' the program from its templates.
''' </summary>
Public Class AutoPaletteTests

    ''' <summary>
    ''' Adds the attribute template of that name to the fixture, then the function templates of
    ''' those names from the list of its group (a new function when none has the name), as drops
    ''' on the tree.
    ''' </summary>
    Private Shared Function AddAttribute(Wiz As PersWiz, Name As String, ParamArray Functions() As String) As Attribute
        Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        Dim Templates = D4Templates.DefaultTemplates
        ' The first attribute template whose name matches is dropped on the fixture's attribute
        ' node; First throws when no template has the name, so a misspelt name fails the test
        ' here.
        CallPrivate(Wiz, "AddToTree", Fix.Attributes.GetTag(), Templates.Attributes.First(Function(A) A.Name = Name))
        ' Taken as the attribute just added, so this helper depends on the drop appending to the
        ' end of Fix.Attributes.
        Dim Attr = Fix.Attributes.Last()
        For Each FuncName In Functions
            ' The two arrays line up by position, so the attribute's Group picks the function
            ' template list; for example, Group "Colour" is index 2 and gives CFunctions. A group
            ' outside the seven names gives index -1, and the array access then throws.
            Dim List = {Templates.IFunctions, Templates.PFunctions, Templates.CFunctions, Templates.GFunctions, Templates.BFunctions, Templates.EFunctions, Templates.SFunctions}(Array.IndexOf({"Intensity", "Pan/Tilt", "Colour", "Gobo", "Beam", "Effect", "Special"}, Attr.Group))
            ' Nothing when the group's list holds no template of that name.
            Dim Template = List.FirstOrDefault(Function(F) F.Name = FuncName)
            ' A missing template is replaced by a bare function of that name with Id 9, so a test
            ' can ask for any function name.
            CallPrivate(Wiz, "AddToTree", Attr.GetTag(), If(Template, New [Function](Nothing) With {.Name = FuncName, .Id = 9}))
        Next
        Return Attr
    End Function

    ''' <summary>
    ''' The function each setting of the palettes names in the fixture (Nothing when it names
    ''' none).
    ''' </summary>
    Private Shared Function Targets(Fix As Fixture, Palettes As IEnumerable(Of Palette)) As [Function]()
        ' Settings of all palettes are flattened in order, and each one is resolved in two steps:
        ' the attribute by AttributeId, then its function by FunctionId. The ?. gives Nothing when
        ' no attribute has the Id, so an unbound setting shows up as a Nothing element rather than
        ' an exception.
        Return Palettes.SelectMany(Function(P) P.Code).Select(Function(S) Fix.Attributes.FirstOrDefault(Function(A) A.Id = S.AttributeId)?.LookupFunction(S.FunctionId)).ToArray()
    End Function

    <Fact>
    Public Sub AutoPaletteOnAColourWheelMakesAColourGroupOfItsFunctions()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            ' One colour wheel with three functions, all from the Colour template list.
            Dim Wheel = AddAttribute(Wiz, "Colour1", "Red", "Green", "Blue")

            Wiz.Picker.SelectedTab = Wiz.PalettesTab
            Wiz.AutoPaletteBtn.PerformClick()

            Dim Group = Fix.Palettes.Single()
            Assert.Equal("Colour", Group.Name)
            ' Four palettes for three functions: Red appears twice, and the test pins that count
            ' and order.
            Assert.Equal({"Red", "Red", "Green", "Blue"}, Group.Select(Function(P) P.Name).ToArray())
            ' Each palette must target the function of its own name, checked element by element
            ' against the list above.
            Assert.Equal({"Red", "Red", "Green", "Blue"}, Targets(Fix, Group).Select(Function(F) F.Name).ToArray())
            ' Every target must be a function of this wheel, not of any other attribute.
            Assert.All(Targets(Fix, Group), Sub(F) Assert.Same(Wheel, F.Parent))
            Dim PalettesNode = DirectCast(Fix.Palettes.GetTag(), TreeNode)
            ' The tree is checked as well: the first child of the palettes node carries the
            ' group's name.
            Assert.Equal("Colour", PalettesNode.Nodes(0).Text)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AColourPaletteAlsoSetsTheFunctionThatControlsItsColourAndNothingElse()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Dim Wheel = AddAttribute(Wiz, "Colour1", "Red", "Green")
            Dim Prism = AddAttribute(Wiz, "Prism", "Prism Off", "Prism On")
            ' The If text is 'attributeId'==functionId; for example, a prism of Id 2 and a
            ' function of Id 5 give '2'==5. Wheel functions added to the condition are tied to the
            ' prism being at its second function.
            Dim Cond As New Conditions.Condition(Wheel) With {.If = String.Format("'{0}'=={1}", Prism.Id, Prism.Functions(1).Id)}
            Wheel.Conditions.Add(Cond)
            ' Only the wheel's first function goes under the condition; Green stays unconditioned.
            Cond.Add(Wheel.Functions(0))

            Wiz.Picker.SelectedTab = Wiz.PalettesTab
            Wiz.AutoPaletteBtn.PerformClick()

            Dim Group = Fix.Palettes.Single()
            ' Palette 1 must set both the wheel's first function and the prism function the
            ' condition asks for. Palette 2, on Green, has no condition and so sets the wheel
            ' alone.
            Assert.Equal({Wheel.Functions(0), Prism.Functions(1)}, Targets(Fix, {Group(1)}))
            Assert.Equal({Wheel.Functions(1)}, Targets(Fix, {Group(2)}))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Two gobo wheels, each under a rotation attribute. Wheel 2 holds its functions at Full
    ''' rotation; wheel 1 holds its Open at any rotation and only "Gobo 1" at Full.
    ''' </summary>
    <Fact>
    Public Sub AGoboPaletteSetsTheOtherWheelsToOpenThoughTheirRotationConditionHoldsNoOpen()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            ' Wheels(N) and Rotations(N) are pairs, and each wheel is conditioned on its own
            ' rotation attribute.
            Dim Wheels(1), Rotations(1) As Attribute
            For N = 0 To 1
                ' The Control template with an Index function serves as the rotation attribute;
                ' renaming it after the drop gives Gobo1Rot and Gobo2Rot.
                Rotations(N) = AddAttribute(Wiz, "Control", "Index")
                Rotations(N).Name = "Gobo" & (N + 1) & "Rot"
                ' Both wheels come from the Gobo1 template; their second function is "Gobo 1" or
                ' "Gobo 2" by N.
                Wheels(N) = AddAttribute(Wiz, "Gobo1", "Open", "Gobo " & (N + 1))
                Wheels(N).Name = "Gobo" & (N + 1)
            Next
            ' Each tuple is (wheel index, condition level, function indexes). Wheel 0 gets Open
            ' under Any and Gobo 1 under Full, and wheel 1 gets Open and Gobo 2 under Full. Every
            ' condition compares the rotation with its first function.
            For Each Spec In {Tuple.Create(0, Conditions.Level.Any, {0}), Tuple.Create(0, Conditions.Level.Full, {1}), Tuple.Create(1, Conditions.Level.Full, {0, 1})}
                Dim Cond As New Conditions.Condition(Wheels(Spec.Item1)) With {.If = String.Format("'{0}'=={1}", Rotations(Spec.Item1).Id, Rotations(Spec.Item1).Functions(0).Id), .Value = Spec.Item2}
                Wheels(Spec.Item1).Conditions.Add(Cond)
                For Each F In Spec.Item3
                    Cond.Add(Wheels(Spec.Item1).Functions(F))
                Next
            Next

            Wiz.Picker.SelectedTab = Wiz.PalettesTab
            Wiz.AutoPaletteBtn.PerformClick()

            ' Single at both levels means there must be exactly one Gobo group and exactly one
            ' palette named "Gobo 2", or the test fails here.
            Dim Gobo2 = Fix.Palettes.Single(Function(G) G.Name = "Gobo").Single(Function(P) P.Name = "Gobo 2")
            ' "Gobo 2" is on the second wheel, so this palette must also set the first wheel to
            ' its Open function. Contains lets the palette set more than that.
            Assert.Contains(Wheels(0).Functions(0), Targets(Fix, {Gobo2}))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AutoPaletteOnAMixingFixtureAddsTheTemplateGroupsBoundToItsAttributes()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            AddAttribute(Wiz, "Red", "Red")
            AddAttribute(Wiz, "Green", "Green")
            AddAttribute(Wiz, "Blue", "Blue")
            AddAttribute(Wiz, "Pan", "Pan")
            AddAttribute(Wiz, "Tilt", "Tilt")
            AddAttribute(Wiz, "Shutter", "Closed", "Open")
            AddAttribute(Wiz, "Zoom", "Zoom")

            Wiz.Picker.SelectedTab = Wiz.PalettesTab
            Wiz.AutoPaletteBtn.PerformClick()

            ' Seven attributes are expected to fill four groups, in exactly this order.
            Assert.Equal({"Colour", "Positions", "Shutter", "Beam"}, Fix.Palettes.Select(Function(G) G.Name).ToArray())
            ' Take(3) checks only the first three settings of the Colour group, which must be on
            ' Red, Green and Blue in that order.
            Assert.Equal({"Red", "Green", "Blue"}, Targets(Fix, Fix.Palettes(0)).Take(3).Select(Function(F) DirectCast(F.Parent, Attribute).Name).ToArray())
            ' The expected order, Open then Closed, is the reverse of the order in which the
            ' Shutter functions were added.
            Assert.Equal({"Open", "Closed"}, Targets(Fix, Fix.Palettes(2)).Select(Function(F) F.Name).ToArray())
            ' No setting in any group may be unbound; a Nothing from Targets would mark a template
            ' setting left without a fixture function.
            Assert.All(Fix.Palettes.SelectMany(Function(G) Targets(Fix, G)), Sub(F) Assert.NotNull(F))
            ' One tree node for each of the four groups.
            Assert.Equal(4, DirectCast(Fix.Palettes.GetTag(), TreeNode).Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub APaletteTemplateDoubleClickedLandsBoundToTheFixture()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Dim Pan = AddAttribute(Wiz, "Pan", "Pan")
            Dim Tilt = AddAttribute(Wiz, "Tilt", "Tilt")
            Wiz.FixtureTree.SelectedNode = DirectCast(Fix.Palettes.GetTag(), TreeNode)
            Wiz.PalettesLst.FocusedItem = Wiz.PalettesLst.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "Positions")

            ' The handler gets only EventArgs.Empty, so the tree selection and the focused list
            ' item set above are the only input the test gives it.
            CallPrivate(Wiz, "TemplateList_DoubleClick", Wiz.PalettesLst, EventArgs.Empty)

            Assert.Equal({Pan.Functions(0), Tilt.Functions(0)}, Targets(Fix, Fix.Palettes.Single()))
            ' The first setting of the only palette is expected at level 50.
            Assert.Equal(50, Fix.Palettes(0)(0).Code(0).Level)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AutoMacroBuildsAMacroForEachLampAndResetControlFunction()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            ' Fan is a third control function that must not get a macro.
            Dim Control = AddAttribute(Wiz, "Control", "Lamp On", "Reset", "Fan")

            Wiz.Picker.SelectedTab = Wiz.MacroTab
            Wiz.BtnAutoMacro.PerformClick()

            ' Only Lamp On and Reset get macros, in the order they were added.
            Assert.Equal({"Lamp On", "Reset"}, Fix.Macros.Select(Function(M) M.Name).ToArray())
            Dim Steps = Fix.Macros.Select(Function(M) M.Steps.Single()).ToArray()
            Assert.All(Steps, Sub(S) Assert.Equal(Control.Id, S.AttributeId))
            Assert.Equal({"Lamp On", "Reset"}, Steps.Select(Function(S) Control.LookupFunction(S.FunctionId).Name).ToArray())
            ' Each step's value is fixed by its function: 10 for Lamp On and 50 for Reset.
            Assert.Equal({10, 50}, Steps.Select(Function(S) S.Value).ToArray())
            Assert.Equal(2, DirectCast(Fix.Macros.GetTag(), TreeNode).Nodes.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AMacroTemplateDoubleClickedLandsBoundToTheFixture()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Dim Control = AddAttribute(Wiz, "Control", "Lamp On")
            Wiz.FixtureTree.SelectedNode = DirectCast(Fix.Macros.GetTag(), TreeNode)
            ' The first macro template is expected to be a Lamp On macro that binds to the one
            ' Control attribute.
            Wiz.MacroList.FocusedItem = Wiz.MacroList.Items(0)

            CallPrivate(Wiz, "TemplateList_DoubleClick", Wiz.MacroList, EventArgs.Empty)

            Dim TheStep = Fix.Macros.Single().Steps.Single()
            ' Assert.Same requires the step's AttributeId to resolve to the very attribute object
            ' that was added.
            Assert.Same(Control, Fix.Attributes.First(Function(A) A.Id = TheStep.AttributeId))
            Assert.Equal("Lamp On", Control.LookupFunction(TheStep.FunctionId).Name)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A Swatches folder holding one red image named for Gobo1's "Gobo 1" function.
    ''' </summary>
    Private Shared Function SwatchFolder() As DirectoryInfo
        Dim Folder = New DirectoryInfo(NewFolder())
        Using Image As New Bitmap(16, 16)
            Using G = Graphics.FromImage(Image)
                G.Clear(Color.Red)
            End Using
            ' The image name joins attribute name and function name with a dot (Gobo1 and "Gobo
            ' 1"), which the swatch tests rely on to tie it to that function.
            Image.Save(Path.Combine(Folder.FullName, "Gobo1.Gobo 1.png"), Imaging.ImageFormat.Png)
        End Using
        Return Folder
    End Function

    Private Shared Function IconOf(Wiz As PersWiz, Func As [Function]) As Bitmap
        ' The function's tree node names its image by ImageKey, and the bitmap under that key in
        ' the tree's image list is the icon shown.
        Return DirectCast(Wiz.FixtureTree.ImageList.Images(DirectCast(Func.GetTag(), TreeNode).ImageKey), Bitmap)
    End Function

    <Fact>
    Public Sub AutoAssignGivesTheFunctionItsSwatchAndTheTreeIconFollows()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Gobo = AddAttribute(Wiz, "Gobo1", "Open", "Gobo 1")
            DirectCast(Gobo.GetTag(), TreeNode).Expand()
            Wiz.SwatchEditor.SwatchFolder = SwatchFolder()
            ' The swatch editor must work on the same fixture object that the wizard edits.
            Assert.Same(GetPrivate(Wiz, "Fixture"), Wiz.SwatchEditor.Personality)

            Wiz.Picker.SelectedTab = Wiz.SwatchTab
            ' The editor's button is reached through its private field name, so renaming that
            ' field breaks this test.
            DirectCast(GetPrivate(Wiz.SwatchEditor, "toolStripButton2"), ToolStripButton).PerformClick()

            ' Only "Gobo 1" has an image of its name, so Open must stay without a swatch.
            Assert.True(Gobo.Functions(0).SwatchImage.IsEmpty())
            Assert.False(Gobo.Functions(1).SwatchImage.IsEmpty())
            ' The tile is solid red, so the icon's middle pixel proves that the tree picked up the
            ' new swatch.
            Assert.Equal(Color.Red.ToArgb(), IconOf(Wiz, Gobo.Functions(1)).GetPixel(8, 8).ToArgb())
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ATileDroppedOnAFunctionSetsItsSwatch()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Dim Gobo = AddAttribute(Wiz, "Gobo1", "Open")
            ' The node is expanded so the function's node is shown and its Bounds give a real
            ' point to drop on.
            DirectCast(Gobo.GetTag(), TreeNode).Expand()
            Wiz.SwatchEditor.SwatchFolder = SwatchFolder()
            Wiz.Picker.SelectedTab = Wiz.SwatchTab
            Wiz.SwatchEditor.Items(0).Selected = True
            Dim Data As New DataObject()
            Data.SetData(Wiz.SwatchEditor.SelectedItems)
            Dim Node = DirectCast(Gobo.Functions(0).GetTag(), TreeNode)
            ' The drop point is two pixels inside the function node, turned into screen
            ' coordinates as DragEventArgs carries them.
            Dim At = Wiz.FixtureTree.PointToScreen(New Point(Node.Bounds.X + 2, Node.Bounds.Y + 2))

            CallPrivate(Wiz, "FixtureTree_DragDrop", Wiz.FixtureTree, New DragEventArgs(Data, 0, At.X, At.Y, DragDropEffects.Copy, DragDropEffects.Copy))

            ' The failure message carries the bounds, the drop point and the node found there, to
            ' tell a missed drop from a drop that set nothing.
            Assert.False(Gobo.Functions(0).SwatchImage.IsEmpty(), "empty " & Node.Bounds.ToString() & " " & At.ToString() & " " & Wiz.FixtureTree.GetNodeAt(Wiz.FixtureTree.PointToClient(At))?.Text)
            Assert.Equal(Color.Red.ToArgb(), IconOf(Wiz, Gobo.Functions(0)).GetPixel(8, 8).ToArgb())
            Dim Saved As New StringWriter()
            Using Writer = Xml.XmlWriter.Create(Saved)
                Fix.Swatches.WriteXml(Writer)
            End Using
            ' Splitting on the element name counts its occurrences; exactly one means the dropped
            ' image was stored once in the fixture's swatches.
            Assert.Equal(1, Saved.ToString().Split({"<FixtureResourceItem"}, StringSplitOptions.None).Length - 1)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheSwatchFolderIsKeptInTheConfig()
        Dim Home = NewFolder()
        Dim Folder = SwatchFolder()
        ' Two wizards share one home folder: the first saves its config, and the second must read
        ' the swatch folder back and list its one tile.
        Dim Wiz = OpenPersWiz(Home)
        Wiz.SwatchEditor.SwatchFolder = Folder
        CallPrivate(Wiz, "SaveConfig")
        Wiz.Dispose()

        Wiz = OpenPersWiz(Home)
        Try
            Assert.Equal(Folder.FullName, Wiz.SwatchEditor.SwatchFolder.FullName)
            Assert.Equal(1, Wiz.SwatchEditor.Items.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheSwatchesFolderBesideTheProgramShowsItsTilesAtTheFirstStart()
        ' The Swatches folder sits beside the program, where every test run from that directory
        ' sees it, so the Finally block deletes it.
        Dim Folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Swatches")
        Directory.CreateDirectory(Folder)
        For Each Name In {"Red.png", "Blue.png"}
            ' Each copy takes the one red image from a new swatch folder and stores it under
            ' another name.
            SwatchFolder().GetFiles()(0).CopyTo(Path.Combine(Folder, Name))
        Next
        Dim Wiz = OpenPersWiz()
        Try
            ' Two tiles, one for each copied file.
            Assert.Equal(2, Wiz.SwatchEditor.Items.Count)
        Finally
            Wiz.Dispose()
            Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ATemplateGroupWithNoPalettesIsNotAdded()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            ' Two groups are built by hand: Full, with one palette on a bare White function, and
            ' Empty, with none.
            Dim Full As New PaletteGroup(CType(Nothing, Fixture)) With {.Name = "Full"}
            Full.Add(New Palette(Full, New [Function](Nothing) With {.Name = "White"}, 0))
            Dim Table As New D4Templates.PaletteTable With {.Name = "Test", .Palettes = New BindingList(Of PaletteGroup) From {Full, New PaletteGroup(CType(Nothing, Fixture)) With {.Name = "Empty"}}}
            ' The table is added as a list item named Test, the same name then passed to
            ' ExtrapolatePalettes.
            Wiz.PalettesLst.Items.Add(New TemplateListItem("Test") With {.Data = Table})

            ' The call must return True even though one group of the table has no palettes.
            Assert.True(CallPrivate(Wiz, "ExtrapolatePalettes", "Test"))

            ' Only Full lands on the fixture; Empty is dropped.
            Assert.Equal({"Full"}, Fix.Palettes.Select(Function(G) G.Name).ToArray())
        Finally
            Wiz.Dispose()
        End Try
    End Sub

End Class
