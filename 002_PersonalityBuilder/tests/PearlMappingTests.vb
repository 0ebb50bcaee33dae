Imports Personality_Builder

Public Class PearlMappingTests
    <Fact>
    Public Sub TheShippedDefaultMapLoadsEverySlotUnassigned()
        ' The map is read from the test output folder, where the shipped file sits beside the test
        ' assembly.
        Dim MapFile As New FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PearlMapping.xml"))
        ' A missing file would stop the test on a message box.
        Assert.True(MapFile.Exists)
        Dim Map As New PearlMappingCls

        Map.Load(MapFile)

        ' 301 slots, indexed 0 to 300, each checked below to hold bank 0, LTP and Uncategorized.
        Assert.Equal(301, Map.Length)
        For Index = 0 To Map.Length - 1
            Assert.Equal(0, Map(Index).Bank)
            Assert.Equal(PearlMappingCls.PearlAttrBank.PearlChannelType.LTP, Map(Index).Channel)
            Assert.Equal(PearlMappingCls.PearlAttrBank.PearlAttributesType.Uncategorized, Map(Index).Attribute)
        Next
    End Sub

    <Fact>
    Public Sub ASlotTheFileLeavesOutIsUncategorized()
        Dim MapFile As New FileInfo(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xml"))
        ' Only slot 5 is named, with a bank but no attribute; slot 6 is not in the file at all.
        File.WriteAllText(MapFile.FullName, "<Mapping><Wheel Index=""5"" Bank=""3"" /></Mapping>")
        Dim Map As New PearlMappingCls

        Map.Load(MapFile)

        Assert.Equal(PearlMappingCls.PearlAttrBank.PearlAttributesType.Uncategorized, Map(5).Attribute)
        ' A slot absent from the file gets "0" as its short attribute form.
        Assert.Equal("0", Map(6).AttributeShort)
    End Sub
End Class
