Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Helpers

Public Class StartTests

    <Fact>
    Public Sub StartingMakesANewFixtureWithItsTree()
        Dim Wiz = OpenPersWiz()
        Try
            Dim Root = Wiz.FixtureTree.Nodes(0)
            Assert.Equal("Fixture 1", DirectCast(GetPrivate(Wiz, "Fixture"), Fixture).Name)
            ' The test fixes the order of the root's sections. WheelMappingTests relies on it,
            ' reading Nodes(3) as Attributes and Nodes(4) as Modes.
            Assert.Equal({"History", "Manual", "Physical", "Attributes", "Modes", "Macros", "Palettes"},
                         Root.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray())
            Assert.NotEqual(0, Wiz.AttributeList.Items.Count)
        Finally
            Wiz.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheConfigWrittenAtCloseIsReadAtTheNextStart()
        Dim Home = NewFolder()
        Dim Wiz = OpenPersWiz(Home)
        Dim Saved = DirectCast(GetPrivate(Wiz, "Fixture"), Fixture)
        Saved.FileName = Path.Combine(Home, "Spot.d4")
        Saved.Save(True, True, True)
        DirectCast(GetPrivate(Wiz, "RecentFiles"), RecentFilesCls).Add(New FileInfo(Saved.FileName))
        ' The hex DMX option and the last-file startup are set before Close, so the configuration
        ' written at close holds them.
        Wiz.DVHex.PerformClick()
        PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.LastFile
        Wiz.Close()
        ' Both shared settings are reset after close. The asserts after reopening can then pass
        ' only if the values are read back from what was written, not left over in memory.
        PersonalityHelper.DMXInputType = PersonalityHelper.DMXInputTypes.Decimal
        PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Template

        Wiz = OpenPersWiz(Home)
        Try
            Assert.True(Wiz.DVHex.Checked)
            Assert.Equal(PersonalityHelper.StartupTypes.LastFile, PersonalityHelper.StartupType)
            Assert.Equal(Saved.FileName, DirectCast(GetPrivate(Wiz, "RecentFiles"), RecentFilesCls)(0).FullName)
            Assert.Equal(Saved.FileName, DirectCast(GetPrivate(Wiz, "Fixture"), Fixture).FileName)
        Finally
            Wiz.Dispose()
            ' StartupType is shared state. It is put back to Template so later tests start with a
            ' new fixture instead of reopening this file.
            PersonalityHelper.StartupType = PersonalityHelper.StartupTypes.Template
        End Try
    End Sub

End Class
