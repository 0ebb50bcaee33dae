Imports System.Globalization
Imports Personality_Builder
Imports Weltezo.Personality
Imports PearlWheelType = Personality_Builder.PearlMappingCls.PearlAttrBank.PearlWheelType

''' <summary>
''' The R20, visualiser and analysis tools of the File and Tools menus. The gated tools (R20 Batch
''' Converter, D4 Tools, History Compiler) open their form with ShowDialog, so the tests open the
''' same form without it and press its buttons.
''' </summary>
Public Class R20ToolsTests

    ''' <summary>
    ''' One mode "SPOT": a 16-bit Dimmer on Pearl bank 1 wheel A, a Pan on bank 11 (page 2) wheel B.
    ''' </summary>
    Private Shared Function SpotR20(Device As String, ParamArray More() As String) As String()
        Return {"; ""Demo Spot""", "DEVICE """ & Device & """", "TYPE 0 3", "MIRROR 2 540 270", "DMX",
                "1 60 H 1 0 0 H N ""Dimmer"" 255 128 0", "0 60 H 2 0 0 H N ""Dimmer"" 0 0 0",
                "11 61 L 3 0 0 E N ""Pan"" 128 7 200"}.Concat(More).Concat({"END"}).ToArray()
    End Function

    Private Shared Function Names(Fix As Fixture) As String()
        Return Fix.Attributes.Select(Function(A) A.Name).ToArray()
    End Function

    <Fact>
    Public Sub OpeningAnR20BringsInTheFixtureAndItsMappingAndLeavesNoFileToSaveOver()
        Dim R20 = Path.Combine(NewFolder(), "spot.r20")
        File.WriteAllLines(R20, SpotR20("SPOT"))
        Dim Wiz = OpenPersWiz()
        Try
            Assert.True(CallPrivate(Wiz, "LoadFile", New FileInfo(R20)))
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Assert.Equal("SPOT", Wiz.FixtureTree.Nodes(0).Text)
            Assert.Equal({"Dimmer", "Pan"}, Names(Fix))
            ' The Classic Pearl tab shows page 1: the Dimmer on bank 1 wheel A.
            Assert.Equal({"Dimmer"}, Wiz.PWM_B1_W1.Items.Cast(Of Weltezo.Personality.Attribute).Select(Function(A) A.Name).ToArray())
            ' No file name, so Save asks for one.
            Assert.True(String.IsNullOrEmpty(Fix.FileName))
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Save As with the R20 filter opens R20Dialog on the fixture and the Pearl mapping. An
    ''' attribute counts in the R20 file only once the Classic Pearl tab has put it on a Pearl bank
    ''' (MovePearlMapping): with the shipped mapping every bank is 0.
    ''' </summary>
    <Fact>
    Public Sub SaveAsR20WritesTheChosenModeOfATwoModeFixtureAndLoadsBack()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Fix = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
            Dim Attrs = {"Dimmer", "Pan", "Tilt"}.Select(Function(Name, I)
                                                              Dim Attr As New Weltezo.Personality.Attribute(Fix) With {.Id = I + 1, .Name = Name, .Page = 1, .Bank = "Intensity", .Wheel = "Wheel " & (I + 1)}
                                                              Attr.Functions.Add(New [Function](Attr) With {.Id = 1, .DMXEnd = 255, .RangeEnd = 255})
                                                              Fix.Attributes.Add(Attr)
                                                              Return Attr
                                                          End Function).ToArray()
            CallPrivate(Wiz, "MovePearlMapping", Attrs(0), 1, 1, PearlWheelType.A)
            CallPrivate(Wiz, "MovePearlMapping", Attrs(1), 2, 3, PearlWheelType.B)
            Dim Basic As New Mode(Fix) With {.Name = "Basic", .PearlRef = "BASIC"}
            Basic.Attributes.Add(New ModeAttribute(Basic, Attrs(0)) With {.ChannelOffset = "1"})
            Dim Extended As New Mode(Fix) With {.Name = "Extended", .PearlRef = "EXT"}
            For I = 0 To 2
                Extended.Attributes.Add(New ModeAttribute(Extended, Attrs(I)) With {.ChannelOffset = CStr(I + 1)})
            Next
            Fix.Modes.Add(Basic)
            Fix.Modes.Add(Extended)

            Dim FileName = Path.Combine(NewFolder(), "Spot.R20")
            Dim Dlg As New R20Dialog(Fix, FileName, R20Dialog.DialogTypes.R20, GetPrivate(Wiz, "PearlMapping"))
            Try
                Dlg.Show()
                Dlg.ModesCmb.SelectedIndex = 1
                Assert.Equal("EXT", Dlg.FixNameTxt.Text)
                Dlg.BuildBut.PerformClick()
                Assert.Equal({"(DMX) Dimmer on channel 1, bank 1 wheel A", "(DMX) Pan on channel 2, bank 13 wheel B",
                              "(Warning) Tilt has no Pearl bank and is left out.", "(Saved) " & Path.GetDirectoryName(FileName) & "\Spot.R20"},
                             Dlg.StatusWindow.Items.Cast(Of String).ToArray())
            Finally
                Dlg.Dispose()
            End Try

            Dim Reader As New R20Cls
            Dim Loaded = Reader.Load(New FileInfo(FileName))
            Assert.Equal("EXT", Loaded.Modes(0).PearlRef)
            Assert.Equal({"Dimmer 1", "Pan 2"}, Loaded.Modes(0).Attributes.Select(Function(A) A.Name & " " & A.ChannelOffset).ToArray())
            Assert.Equal({1, 13}, Loaded.Attributes.Select(Function(A) Reader.Mapping(Converters.WheelConverter.D4WheelIndex(A.Page, A.Bank, A.Wheel)).Bank).ToArray())
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Two names that differ after the first dot, one with a lower-case extension, each get
    ''' their own .d4; a line that can not be read goes to ErrorLog.txt.
    ''' </summary>
    <Fact>
    Public Sub TheBatchConverterTurnsAFolderOfR20FilesIntoD4Files()
        Dim Search = NewFolder()
        Dim Save = NewFolder()
        File.WriteAllLines(Path.Combine(Search, "SPOT.R20"), SpotR20("SPOT"))
        File.WriteAllLines(Path.Combine(Search, "SPOT.(vis).r20"), SpotR20("SPOTVIS", "2 60 L x 0 0 T N ""Red"" 0 0 0"))

        Dim Analyser As New R20Analyser
        Try
            Analyser.Show()
            Analyser.SearchTxt.Text = Search
            Analyser.SaveTxt.Text = Save
            Analyser.ConvertBut.PerformClick()
        Finally
            Analyser.Dispose()
        End Try

        For Each Pair In {({"SPOT.d4", "SPOT"}), ({"SPOT.(vis).d4", "SPOTVIS"})}
            Dim Fix As New Fixture
            Fix.Load(Path.Combine(Save, Pair(0)))
            Assert.Equal(Pair(1), Fix.Name)
            Assert.Equal({"Dimmer", "Pan"}, Names(Fix))
        Next
        Assert.Equal({"Error in SPOT.(vis).r20: Line 9 can not be read: 2 60 L x 0 0 T N ""Red"" 0 0 0"},
                     File.ReadAllLines(Path.Combine(Save, "ErrorLog.txt")))
    End Sub

    <Fact>
    Public Sub CheckWheelAssignmentsListsEachAttributeUnderItsWheel()
        Dim Search = NewFolder()
        Dim Save = NewFolder()
        File.WriteAllLines(Path.Combine(Search, "spot.r20"), SpotR20("SPOT"))

        Dim Analyser As New R20Analyser
        ' Another program reading the file does not stop it being read.
        Dim Reader As New FileStream(Path.Combine(Search, "spot.r20"), FileMode.Open, FileAccess.Read, FileShare.Read)
        Try
            Analyser.Show()
            Analyser.SearchTxt.Text = Search
            Analyser.SaveTxt.Text = Save
            Analyser.GoBut.PerformClick()
        Finally
            Reader.Dispose()
            Analyser.Dispose()
        End Try

        ' (Bank - 1) * 2 + Wheel + (Page - 1) * 20: bank 1 wheel A is 1, bank 11 wheel B is 22.
        Assert.Equal({"Dimmer"}, File.ReadAllLines(Path.Combine(Save, "Wheel_1.txt")))
        Assert.Equal({"Pan"}, File.ReadAllLines(Path.Combine(Save, "Wheel_22.txt")))
        Assert.Equal(41, Directory.GetFiles(Save, "Wheel_*.txt").Length)
    End Sub

    <Fact>
    Public Sub TheColourReportRowsOnlyTheFilesWithAColourOnTheWrongCode()
        Dim Search = NewFolder()
        Dim Save = NewFolder()
        File.WriteAllLines(Path.Combine(Search, "ok.r20"), SpotR20("OK", "2 60 L 4 0 0 T N ""Red"" 0 0 0"))
        File.WriteAllLines(Path.Combine(Directory.CreateDirectory(Path.Combine(Search, "sub")).FullName, "bad.r20"),
                           SpotR20("BAD", "2 60 L 4 0 0 T N ""Green"" 0 0 0"))

        Dim Analyser As New R20Analyser
        Try
            Analyser.Show()
            Analyser.SearchTxt.Text = Search
            Analyser.SaveTxt.Text = Save
            Analyser.FindRGBBut.PerformClick()
        Finally
            Analyser.Dispose()
        End Try

        Dim Rows = File.ReadAllLines(Path.Combine(Save, "Files.txt")).Where(Function(L) L.Contains(".r20")).ToArray()
        Assert.Equal({"| bad.r20      | 1     |   --   | Y (4)  |   --   |   --   |   --    |   --   |   --   |   --   |   --   |   --   |   --   |   --   |   --   |"}, Rows)
    End Sub

    Private Shared Sub WriteD4(FileName As String, Name As String, ParamArray Entries()() As String)
        Dim Fix As New Fixture With {.Name = Name, .FileName = FileName}
        For Each Entry In Entries
            Fix.History.Add(New History(Fix) With {.Date = Entry(0), .Comment = Entry(1)})
        Next
        Fix.Save(True, True, True)
    End Sub

    ''' <summary>
    ''' The entries are dd-MM-yy; the compiler runs in a month-first culture. A file that is no
    ''' personality, and an element that can not be read, are logged and the run goes on.
    ''' </summary>
    <Fact>
    Public Sub TheHistoryCompilerReportsTheEntriesBetweenTheChosenDates()
        Dim Search = NewFolder()
        Dim Report = Path.Combine(NewFolder(), "History.htm")
        WriteD4(Path.Combine(Search, "a.d4"), "Lamp A", {"05-03-24", "Inside A"}, {"20-03-24", "After"})
        WriteD4(Path.Combine(Search, "b.d4"), "Lamp B", {"12-03-24", "Inside B"})
        File.WriteAllText(Path.Combine(Search, "c.d4"), "no personality")
        File.WriteAllText(Path.Combine(Search, "d.d4"), "<Fixture Name=""Lamp D""><Lens /></Fixture>")

        Dim Culture = CultureInfo.CurrentCulture
        Dim Compiler As New HistoryCompiler
        Try
            CultureInfo.CurrentCulture = New CultureInfo("en-US")
            Compiler.Show()
            Compiler.SearchTxt.Text = Search
            Compiler.SaveTxt.Text = Report
            Compiler.StartDate.Value = New Date(2024, 3, 1)
            Compiler.EndDate.Value = New Date(2024, 3, 15)
            Compiler.CompileBut.PerformClick()
        Finally
            Compiler.Dispose()
            CultureInfo.CurrentCulture = Culture
        End Try

        Dim Html = File.ReadAllText(Report)
        Assert.Contains("<td>Lamp A</td>" & Environment.NewLine & "<td>a.d4</td>" & Environment.NewLine & "<td>05-03-24</td>" & Environment.NewLine & "<td>Inside A</td>", Html)
        Assert.Contains("<td>Inside B</td>", Html)
        Assert.DoesNotContain("After", Html)
        Dim Log = File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Report), "ErrorLog.txt"))
        Assert.Equal(2, Log.Length)
        Assert.Contains(Log, Function(L) L.StartsWith("Error in c.d4: "))
        Assert.Contains(Log, Function(L) L.StartsWith("Error in d.d4: ") AndAlso L.Contains("Lens"))
    End Sub

End Class
