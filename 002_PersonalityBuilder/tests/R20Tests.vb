Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Converters
Imports PearlAttrBank = Personality_Builder.PearlMappingCls.PearlAttrBank

Public Class R20Tests

    ''' <summary>
    ''' Random names keep runs and tests from reusing each other's files.
    ''' </summary>
    Private Shared Function TempFile(Extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & Extension)
    End Function

    Private Shared Function WriteR20(ParamArray Lines() As String) As FileInfo
        Dim FileName = TempFile(".R20")
        File.WriteAllLines(FileName, Lines)
        Return New FileInfo(FileName)
    End Function

    Private Shared Function AddAttribute(Fix As Fixture, Id As Integer, Name As String, Resolution As ResolutionValues, Page As Integer, Bank As String, Wheel As String) As Weltezo.Personality.Attribute
        Dim Attr As New Weltezo.Personality.Attribute(Fix) With {.Id = Id, .Name = Name, .MaxResolution = Resolution, .Page = Page, .Bank = Bank, .Wheel = Wheel}
        ' The single function covers the attribute's whole DMX span, whose end GetMaxDmxValue
        ' takes from MaxResolution, so the 16-bit Dimmer gets a wider span than the 8-bit Pan.
        Attr.Functions.Add(New [Function](Attr) With {.Id = 1, .DMXEnd = Attr.GetMaxDmxValue, .RangeEnd = 255})
        Fix.Attributes.Add(Attr)
        Return Attr
    End Function

    ''' <summary>
    ''' Mode "Standard" (SPOT16): a 16-bit Dimmer on channels 1 and 2 and a Pan on channel 3,
    ''' both in Map.
    ''' </summary>
    Private Shared Function MakeFixture(Map As PearlMappingCls) As Fixture
        Dim Fix As New Fixture With {.Name = "Spot"}
        Dim Dimmer = AddAttribute(Fix, 1, "Dimmer", ResolutionValues.Bits16, 1, "Intensity", "Wheel 1")
        Dimmer.Locate = 1 : Dimmer.LocateAt = 255 : Dimmer.Highlight = 1 : Dimmer.HighlightAt = 128 : Dimmer.Lowlight = 1 : Dimmer.LowlightAt = 0
        Dim Pan = AddAttribute(Fix, 2, "Pan", ResolutionValues.Bits8, 2, "Colour", "Wheel 2")
        Pan.Locate = 1 : Pan.LocateAt = 128 : Pan.Highlight = 1 : Pan.HighlightAt = 7 : Pan.Lowlight = 1 : Pan.LowlightAt = 200
        ' Mapping slots are keyed by D4WheelIndex of page, bank and wheel, so each attribute finds
        ' its Pearl entry through those three fields.
        Map(WheelConverter.D4WheelIndex(1, "Intensity", "Wheel 1")) = New PearlAttrBank With {.Bank = 12, .Wheel = PearlAttrBank.PearlWheelType.B, .ChannelShort = "H", .AttributeShort = "H"}
        Map(WheelConverter.D4WheelIndex(2, "Colour", "Wheel 2")) = New PearlAttrBank With {.Bank = 1, .Wheel = PearlAttrBank.PearlWheelType.A, .ChannelShort = "L", .AttributeShort = "E", .Inverted = True}

        Dim Standard As New Mode(Fix) With {.Name = "Standard", .PearlRef = "SPOT16"}
        ' "1,2" lists the coarse and fine channels of the 16-bit Dimmer; the 8-bit Pan needs only
        ' channel 3.
        Standard.Attributes.Add(New ModeAttribute(Standard, Dimmer) With {.ChannelOffset = "1,2"})
        Standard.Attributes.Add(New ModeAttribute(Standard, Pan) With {.ChannelOffset = "3"})
        Fix.Modes.Add(Standard)
        Return Fix
    End Function

    ''' <summary>
    ''' Joining every field into one string lets a single assert compare a whole mapping entry and
    ''' show all its fields on failure.
    ''' </summary>
    Private Shared Function Describe(Pearl As PearlAttrBank) As String
        Return String.Join(" ", Pearl.Bank, Pearl.Wheel, Pearl.ChannelShort, Pearl.AttributeShort, Pearl.InvertedShort)
    End Function

    <Fact>
    Public Sub ASavedModeLoadsBackWithItsAttributesOffsetsLevelsAndMapping()
        Dim Map As New PearlMappingCls
        Dim Fix = MakeFixture(Map)
        Dim FileName = TempFile(".R20")

        Assert.Equal(1, (New R20Cls With {.Mapping = Map}).Save(Fix, FileName, "SPOT16", 0, True, 0))
        Dim Reader As New R20Cls
        ' A fresh reader holds no mapping of its own, so Reader.Mapping is filled only from the
        ' saved file.
        Dim Loaded = Reader.Load(New FileInfo(FileName))

        Assert.Equal("SPOT16", Loaded.Modes(0).PearlRef)
        Assert.Equal({"1,2", "3"}, Loaded.Modes(0).Attributes.Select(Function(A) A.ChannelOffset).ToArray())
        For Each Original In Fix.Attributes
            Dim Copy = Loaded.Attributes.Single(Function(A) A.Name = Original.Name)
            Assert.Equal(Original.MaxResolution, Copy.MaxResolution)
            Assert.Equal({Original.LocateAt, Original.HighlightAt, Original.LowlightAt}, {Copy.LocateAt, Copy.HighlightAt, Copy.LowlightAt})
            ' Each side is looked up through its own page, bank and wheel, because the loaded
            ' copy's fields come from the file and may not equal the originals.
            Assert.Equal(Describe(Map(WheelConverter.D4WheelIndex(Original.Page, Original.Bank, Original.Wheel))),
                         Describe(Reader.Mapping(WheelConverter.D4WheelIndex(Copy.Page, Copy.Bank, Copy.Wheel))))
        Next
    End Sub

    <Fact>
    Public Sub ALineThatCanNotBeReadRaisesLoadErrorAndTheRestLoads()
        Dim Errors As New List(Of String)
        Dim Reader As New R20Cls
        ' Only the description is kept; the count and the loaded modes are checked after the load
        ' finishes.
        AddHandler Reader.LoadError, Sub(Title, Description) Errors.Add(Description)

        ' The Pan line has no number for its channel, so its fine channel has no attribute either.
        Dim Loaded = Reader.Load(WriteR20("DEVICE ""SPOT""", "DMX",
                                          "1 60 H 1 0 0 H N ""Dimmer"" 0 255 0",
                                          "2 61 L x 0 0 E N ""Pan"" 0 0 0",
                                          "0 60 L 3 0 0 E N ""Pan"" 0 0 0",
                                          "3 60 L 4 0 0 F N ""Tilt"" 128 0 0",
                                          "END"))

        ' The two errors are the unreadable Pan line and its fine-channel line, left with no
        ' attribute; Dimmer keeps only channel 1 since its line has no fine line after it.
        Assert.Equal(2, Errors.Count)
        Assert.Equal({"Dimmer 1", "Tilt 4"}, Loaded.Modes(0).Attributes.Select(Function(A) A.Name & " " & A.ChannelOffset).ToArray())
    End Sub

    <Fact>
    Public Sub AReusedReaderKeepsNoMappingOfTheFileBefore()
        Dim Reader As New R20Cls
        Reader.Load(WriteR20("DMX", "1 60 H 1 0 0 H N ""Dimmer"" 0 0 0", "2 60 L 2 0 0 E N ""Pan"" 0 0 0", "END"))

        Dim Loaded = Reader.Load(WriteR20("DMX", "1 60 H 1 0 0 H N ""Dimmer"" 0 0 0", "END"))

        Assert.Single(Loaded.Attributes)
        ' The slot filled for the first file's second attribute is back at bank 0, so each Load
        ' starts from an empty mapping.
        Assert.Equal(0, Reader.Mapping(WheelConverter.D4WheelIndex(1, "Intensity", "Wheel 2")).Bank)
    End Sub

    <Fact>
    Public Sub AModeWithCellsAsksForAVisualiserCopyThatHoldsTheCells()
        Dim Map As New PearlMappingCls
        Dim Fix = MakeFixture(Map)
        Dim Multi As New Mode(Fix) With {.Name = "Multi", .PearlRef = "MULTI"}
        Fix.Modes.Add(Multi)
        Multi.Attributes.Add(New ModeAttribute(Multi, Fix.Attributes(0)) With {.ChannelOffset = "1,2"})
        Multi.CellMaster.Add(New ModeAttribute(Multi, Fix.Attributes(1)) With {.ChannelOffset = "1"})
        ' The cell reuses mode Standard starting at channel 2, after the cell master Pan on
        ' channel 1.
        Multi.Cells.Add(New ModeCell(Multi) With {.ModeName = "Standard", .ChannelOffset = 2})
        Dim Writer As New R20Cls With {.Mapping = Map}
        Dim FileName = TempFile(".R20")
        Dim VisName = TempFile(".R20")

        ' The same writer is called twice with the same arguments: the first call returns 5 and
        ' the second 1, and only the second file holds the cells, so the writer keeps state
        ' between calls.
        Assert.Equal(5, Writer.Save(Fix, FileName, "MULTI", 1, True, 0))
        Assert.Equal(1, Writer.Save(Fix, VisName, "MULTI", 1, True, 0))

        Dim Offsets = Function(Name As String) New R20Cls().Load(New FileInfo(Name)).Modes(0).Attributes.Select(Function(A) A.Name & " " & A.ChannelOffset).ToArray()
        Assert.Equal({"Dimmer 1,2"}, Offsets(FileName))
        ' Standard's channels move up by one in the cell at offset 2: Dimmer 1,2 becomes 2,3 and
        ' Pan 3 becomes 4, after the master Pan on 1.
        Assert.Equal({"Pan 1", "Dimmer 2,3", "Pan 4"}, Offsets(VisName))
    End Sub

    <Fact>
    Public Sub AVisFileHoldsTheModesChannels()
        Dim Fix = MakeFixture(New PearlMappingCls)
        Dim FileName = TempFile(".vis")

        ' Call is needed because Visual Basic cannot begin a statement with New.
        Call New VisExtensionsCls().Save(Fix, FileName, "SPOT16", 0, True)

        ' The file has one line per channel, so the 16-bit Dimmer appears once for each of its two
        ' channels.
        Assert.Equal({"DEVICE ""SPOT16""", "DMX", "1 ""Dimmer"" H", "2 ""Dimmer"" H", "3 ""Pan"" E", "END"}, File.ReadAllLines(FileName))
    End Sub
End Class
