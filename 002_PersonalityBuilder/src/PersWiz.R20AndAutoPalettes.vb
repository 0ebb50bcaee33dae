' Adds two actions to the fixture editor form: exporting the fixture's modes as R20 personality
' files, and generating palettes automatically. The export walks every mode and its sub-modes. It
' prompts for and checks a reference and a file name for each one, then reads the bit flags
' returned by the R20 save to decide whether another sub-mode follows and whether a second file
' for Visualiser is needed. The palette generator first builds colour palettes from a template or
' by matching wheel colours. It then builds one Gobo group from the gobo wheels and their rotation
' functions, and finally adds the Positions, Shutter and Beam templates to the fixture's tree
' node. Both actions read and change the shared Fixture, PalettesLst and SaveFileDlg.
Imports System.IO
Imports System.ComponentModel
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Extensions
Imports Weltezo.Personality.Builder.Helpers
Imports System.Windows.Forms
Imports System.Drawing
Imports Weltezo.General.ExceptionHandling
Imports Weltezo.Personality
Imports Weltezo.Personality.Conditions

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

#Region "Constructor"

#End Region

#Region "Window Declarations"

#End Region

#Region "Local Declarations"


#End Region

#Region "Methods"


    ''' <summary>
    ''' The outer loop runs once per mode and the inner Do runs once per sub-mode. A mode ends when
    ''' Save returns bit 1, when the user skips an invalid reference, or when the input or save
    ''' dialog is cancelled, which jumps to NextMode. Any GoTo Finished stops the whole export.
    ''' Files already written stay on disk.
    ''' </summary>
    Private Sub MenuGenR20s_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuGenR20s.Click


        Dim R20File As R20Cls = Nothing
        Dim ModeIndex As Integer
        Dim SubModeIndex As Integer
        Dim GenVis As Boolean = False
        Dim ModeRef As String

        'Can not save what does not exist!
        If Fixture Is Nothing Then
            MessageBox.Show("You must first create a new fixture from the file menu before saving.", "Saving Fixture", MessageBoxButtons.OK)
            Exit Sub
        End If



        ' The question is asked once for the whole export. The answer only affects the first
        ' sub-mode of each mode, as the check further down shows.
        GenVis = MessageBox.Show("Generate Visualiser files?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        SaveFileDlg.DefaultExt = "R20"
        SaveFileDlg.Filter = "Azure/Pearl/Sapphire Personality|*.R20"
        SaveFileDlg.FilterIndex = 1

        'save main modes and mode 1 sub modes
        For ModeIndex = 0 To Fixture.Modes.Count - 1
            ' SubModeIndex restarts at zero for every mode and only moves on after a save that
            ' succeeded without setting bit 1.
            SubModeIndex = 0
            Do
                ' ModeRef is reset on every pass, so a sub-mode prompt always starts from the
                ' mode's own reference.
                ModeRef = Fixture.Modes(ModeIndex).PearlRef
                If SubModeIndex > 0 Then
                    Dim promptMsg = "Please enter a new Pearl reference:"
                    Do
                        ' InputBox returns an empty string when the user presses Cancel, so Cancel
                        ' and an empty answer are treated the same.
                        ModeRef = InputBox(promptMsg, "Sub Mode Pearl Reference", ModeRef)
                        ' Cancel (an empty answer) abandons the rest of this mode's sub-modes.
                        If ModeRef = "" Then GoTo NextMode
                        ' A reference is accepted when it has 1 to 11 characters and no spaces. A
                        ' 12-character reference such as "ABCDEFGHIJKL" brings the prompt back
                        ' with the retry message.
                        If (ModeRef.Length > 0 And ModeRef.Length < 12 And Not ModeRef.Contains(" ")) Then Exit Do
                        promptMsg = "Invalid reference, please try again:"
                    Loop
                End If
                ' The same rule is applied again because a sub-mode 0 reference comes straight
                ' from the fixture and has not been checked yet. OK leaves the sub-mode loop and
                ' moves to the next mode. Cancel stops the export.
                If ModeRef.Length < 1 Or ModeRef.Length > 11 Or ModeRef.Contains(" ") Then
                    If MessageBox.Show("The pearl reference, """ + ModeRef + """, for the mode """ + Fixture.Modes(ModeIndex).Name + """ is invalid. Skip mode and continue?", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = DialogResult.OK Then
                        Exit Do
                    Else
                        GoTo Finished
                    End If
                End If

                ' Only the very first save seeds the file name. Later dialogs start from whatever
                ' path the user chose last, so the same folder is offered again.
                If ModeIndex = 0 And SubModeIndex = 0 Then
                    SaveFileDlg.FileName = ModeRef
                End If
                SaveFileDlg.Title = "Save """ + Fixture.Modes(ModeIndex).Name + """ (" + ModeRef + ")"
                If SubModeIndex > 0 Then
                    SaveFileDlg.Title += " [Sub Mode " + CStr(SubModeIndex + 1) + "]"
                End If
                Do
                    ' The extension is stripped but the folder is kept, so the dialog shows a bare
                    ' name and adds DefaultExt itself.
                    SaveFileDlg.FileName = Path.Combine(Path.GetDirectoryName(SaveFileDlg.FileName), Path.GetFileNameWithoutExtension(SaveFileDlg.FileName))
                    ' Cancelling the save dialog skips the remaining sub-modes of this mode only.
                    If SaveFileDlg.ShowDialog() <> DialogResult.OK Then GoTo NextMode
                    ' Base names may be at most 8 characters. Abort ends the export and Retry
                    ' reopens the dialog. Ignore cuts the name to its first eight characters, so
                    ' "MYFIXTURE1.R20" becomes "MYFIXTUR.R20". If that file already exists the
                    ' user is asked to confirm, and answering No reopens the dialog.
                    If Path.GetFileNameWithoutExtension(SaveFileDlg.FileName).Length > 8 Then
                        Select Case MessageBox.Show("Given filename is too long.", "Question", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question)
                            Case DialogResult.Abort
                                GoTo Finished
                            Case DialogResult.Ignore
                                SaveFileDlg.FileName = Path.Combine(Path.GetDirectoryName(SaveFileDlg.FileName), Path.GetFileNameWithoutExtension(SaveFileDlg.FileName).Substring(0, 8) + ".R20")
                                If (New FileInfo(SaveFileDlg.FileName).Exists) Then
                                    If (MessageBox.Show("File " + SaveFileDlg.FileName + " already exists." & vbCrLf & "Do you want to replace it?", SaveFileDlg.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes) Then Exit Do
                                Else
                                    Exit Do
                                End If
                        End Select
                    Else
                        Exit Do
                    End If
                Loop
                Try
                    ' A new R20Cls is made for each save and given the form's PearlMapping before
                    ' Save runs.
                    R20File = New R20Cls
                    R20File.Mapping = PearlMapping
                    ' SaveResult is read as bit flags. Value 1 ends this mode's sub-mode loop and
                    ' value 4 asks for an extra Visualiser file. For example, a result of 5 writes
                    ' the extra file and then moves on to the next mode.
                    Dim SaveResult As Integer = R20File.Save(Fixture, SaveFileDlg.FileName, ModeRef, ModeIndex, True, SubModeIndex)

                    If GenVis And SubModeIndex = 0 Then
                        Dim VisFile As New VisExtensionsCls
                        ' The .vis file is written next to the R20 with the same base name, and
                        ' only for sub-mode 0.
                        VisFile.Save(Fixture, Path.ChangeExtension(SaveFileDlg.FileName, ".vis"), ModeRef, ModeIndex, True)
                        If (SaveResult And 4) <> 0 Then
                            MessageBox.Show("The Pearl personality file you have just written is unsuitable for Visualiser." & vbNewLine & "Another will be written.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            ' Path.ChangeExtension adds a dot before "(vis).R20", so
                            ' "C:\P\ABC.R20" becomes "C:\P\ABC.(vis).R20". The result of this
                            ' second save is not checked.
                            R20File.Save(Fixture, Path.ChangeExtension(SaveFileDlg.FileName, "(vis).R20"), ModeRef, ModeIndex, True, SubModeIndex)
                        End If
                    End If

                    ' When bit 1 is clear, the index is increased and the next pass prompts for
                    ' the next sub-mode's reference.
                    If (SaveResult And 1) <> 0 Then Exit Do

                    SubModeIndex += 1
                Catch ex As Exception
                    ' After an error, answering Yes repeats the same sub-mode, because
                    ' SubModeIndex is only increased after a save that succeeded.
                    ExceptionManager.LogException(ex, TraceEventType.Error)
                    If MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Continue?", "Personality Builder Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) <> DialogResult.Yes Then
                        GoTo Finished
                    End If

                End Try
            Loop
' The label sits inside the For body, so jumping here continues with the next mode.
NextMode:
        Next
' The label sits after Next, so jumping here ends all remaining modes.
Finished:

        ' The title is cleared so that other uses of the shared dialog do not show the last mode's
        ' caption.
        SaveFileDlg.Title = String.Empty

    End Sub


    ''' <summary>
    ''' Does nothing when no fixture exists. Only one kind of colour palette is made, chosen in this
    ''' order: a Cyan attribute selects the C-Mix template, a Red attribute selects the RGB
    ''' template, and otherwise the Colour1 wheel is matched. Gobo palettes are decided separately.
    ''' The standard templates are only added when the palettes collection has a FixtureNode tag.
    ''' </summary>
    Private Sub AutoPaletteBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AutoPaletteBtn.Click

        If Fixture IsNot Nothing Then
            Dim PaletteGroups As New BindingList(Of PaletteGroup)
            Dim Func As Weltezo.Personality.Function = Nothing
            Dim Attrs As New List(Of Weltezo.Personality.Attribute)
            Dim NewPalette As Palette
            Dim NewPaletteGroup As PaletteGroup
            Dim SrcAttrs As IEnumerable(Of Weltezo.Personality.Attribute)
            Dim FixNode As Weltezo.Personality.Builder.Helpers.FixtureNode

            'Colour palettes
            If Fixture.Attributes.Contains("Cyan") Then
                ExtrapolatePalettes("C-Mix Standard")
            ElseIf Fixture.Attributes.Contains("Red") Then
                ExtrapolatePalettes("RGB Standard")
            ElseIf Fixture.Attributes.Contains("Colour1") Then
                'create colour palettes
                Dim ColourFound As Boolean = False
                ' ColourFound becomes True as soon as one Colour1 function has a colour other than
                ' "255,255,255" or "0,0,0". A wheel holding only those two colours gets no colour
                ' palettes.
                For Each Func In Fixture.LookupAttribute("Colour1").Functions
                    ' ColourFound becomes True only if at least one Colour1 function has a colour
                    ' other than pure white or pure black.
                    If Func.Colour <> "255,255,255" AndAlso Func.Colour <> "0,0,0" Then
                        ColourFound = True
                        Exit For
                    End If
                Next
                If ColourFound Then
                    ' The RGB Standard template only supplies the group names, palette names,
                    ' numbers and Ids. The functions themselves come from the fixture's colour
                    ' wheels.
                    For Each StdTemplate As TemplateListItem In PalettesLst.Items
                        If StdTemplate.Text = "RGB Standard" Then
                            For Each StdPaletteGroup As PaletteGroup In StdTemplate.Data.Palettes
                                NewPaletteGroup = New PaletteGroup(Fixture)
                                NewPaletteGroup.Name = StdPaletteGroup.Name
                                Attrs = New List(Of Weltezo.Personality.Attribute)
                                ' Attrs is rebuilt for each template group. It holds every
                                ' attribute FindByName returns for "Colour" whose name has neither
                                ' "Func" nor "Macro" and whose group contains "Colour".
                                SrcAttrs = Fixture.Attributes.FindByName("Colour")
                                For Each ColourAttr In SrcAttrs
                                    If Not (ColourAttr.Name.Contains("Func") Or ColourAttr.Name.Contains("Macro")) And ColourAttr.Group.Contains("Colour") Then
                                        Attrs.Add(ColourAttr)
                                    End If
                                Next

                                For Each STDPalette As Palette In StdPaletteGroup
                                    Func = Nothing
                                    For Ix = 0 To Attrs.Count - 1
                                        ' An exact name match comes first. The wheels are searched
                                        ' in Attrs order, so if two wheels both have a "Red"
                                        ' function, the first wheel's function is used.
                                        Func = Attrs(Ix).Functions.ItemByName(STDPalette.Name, True)
                                        If Func IsNot Nothing Then Exit For
                                    Next

                                    ' With no name match, the function nearest in RGB space is
                                    ' taken. For a red template (255,0,0), a function at (200,0,0)
                                    ' has distance 55 and beats one at (255,60,0) with 60. The
                                    ' strict less-than keeps the earlier function on a tie.
                                    ' Functions without a colour are skipped, and if none has a
                                    ' colour the template palette is dropped.
                                    If Func Is Nothing Then
                                        Dim StdColour As Color = STDPalette.Code.GetColor
                                        Dim lastDelta As Double = Double.MaxValue
                                        For Ix = 0 To Attrs.Count - 1
                                            For Each NewFunc In Attrs(Ix).Functions
                                                Dim ThisColour = NewFunc.GetColor
                                                If ThisColour.HasValue Then
                                                    Dim ThisDelta As Double = Math.Sqrt(Math.Pow(CDbl(StdColour.R) - CDbl(ThisColour.Value.R), 2) + Math.Pow(CDbl(StdColour.G) - CDbl(ThisColour.Value.G), 2) + Math.Pow(CDbl(StdColour.B) - CDbl(ThisColour.Value.B), 2))
                                                    If (ThisDelta < lastDelta) Then
                                                        lastDelta = ThisDelta
                                                        Func = NewFunc
                                                    End If
                                                End If
                                            Next
                                        Next
                                    End If

                                    If Func IsNot Nothing Then

                                        ' The palette is built from the chosen function, then
                                        ' takes the template's Number and Id so it keeps the
                                        ' template numbering.
                                        NewPalette = New Palette(NewPaletteGroup, Func, 0)
                                        NewPaletteGroup.Add(NewPalette)
                                        NewPalette.Number = STDPalette.Number
                                        NewPalette.Id = STDPalette.Id
                                        NewPalette.AddFunction(FuncFromID(Func.Id, Func.Parent))

                                        ' Every other wheel that lacks the chosen function is
                                        ' given a function of its own. Open is tried first, then
                                        ' White, then the wheel's first function. A wheel with no
                                        ' functions adds nothing.
                                        For attrIx = 0 To Attrs.Count - 1
                                            If Not Attrs(attrIx).Functions.Contains(Func) Then
                                                Dim ClonedFunc As Weltezo.Personality.Function = Attrs(attrIx).Functions.ItemByName("Open", True)
                                                If ClonedFunc Is Nothing Then
                                                    ClonedFunc = Attrs(attrIx).Functions.ItemByName("White", True)
                                                End If
                                                If ClonedFunc Is Nothing Then
                                                    ClonedFunc = Attrs(attrIx).Functions.FirstOrDefault()
                                                End If
                                                If ClonedFunc IsNot Nothing Then
                                                    NewPalette.AddFunction(ClonedFunc)
                                                    NewPalette.AddFunction(FuncFromID(ClonedFunc.Id, Attrs(attrIx)))
                                                End If
                                            End If
                                        Next
                                    End If

                                Next

                                ' Groups with no palettes are not added to the fixture.
                                If NewPaletteGroup.Count > 0 Then
                                    Fixture.Palettes.Add(NewPaletteGroup)
                                End If
                            Next
                            ' Only the first template item named "RGB Standard" is used.
                            Exit For
                        End If
                    Next
                End If
            End If
            'Gobo palettes
            If Fixture.Attributes.Contains("Gobo1") Then
                Dim GoboPaletteGroups As New BindingList(Of PaletteGroup)
                NewPaletteGroup = New PaletteGroup(Fixture)
                NewPaletteGroup.Name = "Gobo"
                ' These names mark the spin states on a rotation attribute, which are passed over
                ' when choosing that wheel's rotation function.
                Dim spins() As String = New String() {"No Spin", "Spin CW", "Spin CCW", "Spin"}

                ' A wheel is any attribute FindByName returns for "Gobo" whose name has none of
                ' "Func", "Rot", "Macro", "Speed", "Mode" or "Shake".
                Attrs = Fixture.Attributes.FindByName("Gobo").Where(Function(attr) Not attr.Name.Contains("Func") AndAlso Not attr.Name.Contains("Rot") AndAlso Not attr.Name.Contains("Macro") AndAlso Not attr.Name.Contains("Speed") AndAlso Not attr.Name.Contains("Mode") AndAlso Not attr.Name.Contains("Shake")).ToList()

                ' For each wheel, Item1 holds the functions to turn into palettes, Item2 its
                ' rotation function, and Item3 its Open function: Item1's, else the wheel's.
                Dim GoboPalettes = New Dictionary(Of Weltezo.Personality.Attribute, Tuple(Of IEnumerable(Of Weltezo.Personality.Function), Weltezo.Personality.Function, Weltezo.Personality.Function))

                For Each Attr In Attrs
                    Dim RotFunc As Weltezo.Personality.Function
                    ' Wheels with no functions never get an entry in GoboPalettes.
                    Func = Attr.Functions.FirstOrDefault()
                    If Func IsNot Nothing Then
                        Dim Cond As Conditions.Condition = Nothing
                        Dim RotFuncID As String

                        ' FuncFromID's result for the wheel's first function is the wheel's
                        ' default rotation function. It is kept unless a rotation attribute is
                        ' found below.
                        RotFunc = FuncFromID(Func.Id, Attr)
                        If RotFunc IsNot Nothing Then
                            'Find the rot control associated with this function
                            'Add a reference to the UPDATE
                            RotFuncID = RotFunc.Update
                            ' Update is split on commas, and the last entry containing "Rot" names
                            ' the rotation attribute. For "Gobo1, Gobo1Rot" that entry is "
                            ' Gobo1Rot", which is trimmed before the lookup. When no entry
                            ' matches, LastOrDefault returns Nothing and the block is skipped.
                            RotFuncID = RotFuncID.Split(","c).LastOrDefault(Function(s) s.Contains("Rot"))
                            If Not String.IsNullOrWhiteSpace(RotFuncID) Then
                                'Special case for spinning gobos
                                Dim seekAttr As Weltezo.Personality.Attribute
                                seekAttr = Fixture.LookupAttribute(RotFuncID.Trim())
                                If seekAttr IsNot Nothing Then
                                    ' If every function on the rotation attribute is a spin state,
                                    ' Func becomes Nothing. The earlier RotFunc is then kept and
                                    ' the condition lookup is skipped.
                                    Func = seekAttr.Functions.FirstOrDefault(Function(f) Not spins.Contains(f.Name))
                                    If Func IsNot Nothing Then
                                        RotFunc = FuncFromID(Func.Id, seekAttr)
                                    End If
                                End If
                            End If

                            'Find the function's condition
                            If Func IsNot Nothing Then
                                ' Only a condition on this wheel that ties RotFunc to Level.Full
                                ' is used. When one exists, its functions replace the wheel's full
                                ' list as palette sources.
                                Cond = Attr.Conditions.FirstOrDefault(Function(c) c.Function Is RotFunc AndAlso c.Value = Level.Full)
                            End If
                        End If

                        'Why look for an Open *function* when the condition tells us it opens the attribute, but we worked it out
                        Dim GoboFunctions As IEnumerable(Of Weltezo.Personality.Function)
                        If Cond Is Nothing Then
                            GoboFunctions = Attr.Functions.ToList()
                        Else
                            GoboFunctions = Cond.ToList()
                        End If
                        ' Item3 takes an Open function from the chosen subset first, then from the
                        ' whole wheel, and may be Nothing. Keying by attribute gives each wheel a
                        ' single entry.
                        GoboPalettes(Attr) = New Tuple(Of IEnumerable(Of Weltezo.Personality.Function), Weltezo.Personality.Function, Weltezo.Personality.Function)(GoboFunctions, RotFunc, If(GoboFunctions.ItemByName("Open", True), Attr.Functions.ItemByName("Open", True)))

                    End If
                Next

                ' OpenAdded lets only the first Open function found across all wheels become a
                ' palette, so several wheels do not each produce an Open palette.
                Dim OpenAdded = False
                Dim PalNum = 1

                For Each GoboFunc In GoboPalettes
                    For Each Func In GoboFunc.Value.Item1
                        If Func.Name = "Open" Then
                            If OpenAdded Then
                                Continue For
                            Else
                                OpenAdded = True
                            End If
                        End If

                        ' Each palette holds the gobo function itself, followed by its own wheel's
                        ' rotation function at level 0.
                        Dim Pal = New Palette(NewPaletteGroup, Func, 0)
                        If GoboFunc.Value.Item2 IsNot Nothing Then
                            Pal.AddFunction(GoboFunc.Value.Item2, 0)
                        End If

                        ' Every other wheel adds its Open and rotation functions. Wheels are told
                        ' apart by their rotation function reference, so two wheels that share one
                        ' rotation function, or that both have none, leave each other out.
                        For Each GF In GoboPalettes.Where(Function(kvp) Not kvp.Value.Item2 Is GoboFunc.Value.Item2)
                            Pal.AddFunction(GF.Value.Item3, 0)
                            If GF.Value.Item2 IsNot Nothing Then
                                Pal.AddFunction(GF.Value.Item2, 0)
                            End If
                        Next

                        ' Ids count up from 1 across all wheels. Number is Id plus 10 for the
                        ' first ten palettes and 0 after that, so palette 3 gets Number 13 and
                        ' palette 11 gets 0.
                        Pal.Id = PalNum
                        Pal.Number = CInt(IIf(PalNum > 10, 0, PalNum + 10))

                        NewPaletteGroup.Add(Pal)
                        PalNum += 1
                    Next
                Next

                ' The Gobo group is only added when at least one palette was built.
                If NewPaletteGroup.Count > 0 Then
                    Fixture.Palettes.Add(NewPaletteGroup)
                End If
            End If

            ' The fixture's tree node is stored as the palettes collection's tag. Without it, no
            ' standard templates are added and the tree is not expanded.
            FixNode = TryCast(TagExtension.GetTag(Fixture.Palettes), Weltezo.Personality.Builder.Helpers.FixtureNode)
            If FixNode IsNot Nothing Then
                'Standard palettes
                If Fixture.Attributes.Contains("Pan") Then
                    For Each Template As TemplateListItem In PalettesLst.Items
                        If Template.Text = "Positions" Then
                            AddToTree(FixNode, Template.Data)
                            Exit For
                        End If
                    Next
                End If
                If Fixture.Attributes.Contains("Shutter") Then
                    For Each Template As TemplateListItem In PalettesLst.Items
                        If Template.Text = "Shutter" Then
                            AddToTree(FixNode, Template.Data)
                            Exit For
                        End If
                    Next
                End If

                ' Beam palettes need at least one of Zoom, Iris or Frost.
                If Fixture.Attributes.Contains("Zoom") OrElse Fixture.Attributes.Contains("Iris") OrElse Fixture.Attributes.Contains("Frost") Then
                    For Each Template As TemplateListItem In PalettesLst.Items
                        If Template.Text = "Beam" Then
                            AddToTree(FixNode, Template.Data)
                            Exit For
                        End If
                    Next
                End If


                ' The node is scrolled into view and expanded so the new palettes show in the
                ' tree.
                FixNode.EnsureVisible()
                FixNode.Expand()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies every group of the template named PaletteName into the fixture. Each template setting
    ''' is repeated on every attribute FindByName returns for its AttributeId, except the one whose
    ''' Id equals it. If FindByName returns "Cyan" and "Cyan2" for a "Cyan" setting, only "Cyan2"
    ''' gains an entry. Returns True when the template was found and held at least one palette.
    ''' </summary>
    Private Function ExtrapolatePalettes(ByVal PaletteName As String) As Boolean
        Dim NewPaletteGroup As PaletteGroup = Nothing
        Dim NewPalette As Palette = Nothing
        Dim GroupName As String = String.Empty
        Dim Found As Boolean = False

        'search palette list for predefined palette
        For Each StdPaletteGroups As TemplateListItem In PalettesLst.Items
            If StdPaletteGroups.Text = PaletteName Then
                For Each StdPaletteGroup As PaletteGroup In StdPaletteGroups.Data.Palettes
                    NewPaletteGroup = New PaletteGroup(Fixture)
                    NewPaletteGroup.Name = StdPaletteGroup.Name
                    For Each OldPalette In StdPaletteGroup
                        NewPalette = New Palette(NewPaletteGroup, OldPalette)
                        For Each OldSet In OldPalette.Code
                            'add each attribute of the same name to the palette
                            For Each AttrMatch In Fixture.Attributes.FindByName(OldSet.AttributeId)
                                'except the one found in the original palette
                                If AttrMatch.Id <> OldSet.AttributeId Then
                                    ' The function is looked up by the template's FunctionId on
                                    ' the matched attribute, and the template's level is copied
                                    ' unchanged.
                                    NewPalette.Code.Add(AttrMatch.LookupFunction(OldSet.FunctionId), OldSet.Level)
                                End If
                            Next
                        Next
                        NewPaletteGroup.Add(NewPalette)
                        Found = True
                    Next
                    If NewPaletteGroup.Count > 0 Then
                        Fixture.Palettes.Add(NewPaletteGroup)
                    End If
                Next
                ' Only the first template item with the requested name is used.
                Exit For
            End If
        Next
        Return Found
    End Function


#End Region


End Class
