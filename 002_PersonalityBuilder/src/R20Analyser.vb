' A Windows form that batch-processes every .r20 file in a chosen search folder and writes its
' results into a chosen save folder. Three buttons start separate jobs. One sorts attribute names
' into 41 text files by bank, wheel and page. One loads each file through the R20Cls converter,
' saves it as a .d4 file and logs load errors. One walks the folder tree and tabulates files whose
' colour attributes or channel types disagree. Every job reads SearchTxt and SaveTxt, drives the
' same progress bar and status label, and repaints between files so progress shows while the loop
' runs.
Imports System.IO
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Imports Weltezo.General.ExceptionHandling
Public Class R20Analyser
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Convert raises LoadError during Load calls, and its handler writes to LogFile, so LogFile
    ''' must be open before any Load.
    ''' </summary>
    Private WithEvents Convert As New R20Cls
    Private LogFile As StreamWriter
    ''' <summary>
    ''' Holds the name of the file being converted, so the LoadError handler can say which file the
    ''' error belongs to.
    ''' </summary>
    Private FileName As String


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub BrowseSearchBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseSearchBut.Click
        ' Cancelling the dialog leaves the existing path in the text box unchanged.
        If FolderBrowser.ShowDialog() = DialogResult.OK Then
            SearchTxt.Text = FolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub BrowseSaveBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseSaveBut.Click
        If FolderBrowser.ShowDialog() = DialogResult.OK Then
            SaveTxt.Text = FolderBrowser.SelectedPath
        End If
    End Sub

#Region " Wheel Mover Stuff "
    Private Sub GoBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoBut.Click
        Dim FileList As New ArrayList
        Dim NewFix As New R20Fixture
        Dim Search As New DirectoryInfo(SearchTxt.Text)
        Dim SaveDir As New DirectoryInfo(SaveTxt.Text)
        Dim TheFile As FileInfo
        Dim NewAttribute As R20Attribute
        Dim FileCount As Integer
        Dim Number As Integer

        ' Opens Wheel_0 to Wheel_40 up front, so the writer for a slot is the list entry at that
        ' index; FileMode.Create empties files left by an earlier run.
        For n = 0 To 40
            FileList.Add(New StreamWriter(New FileStream(SaveDir.FullName & "\Wheel_" & n & ".txt", FileMode.Create)))
        Next

        ' The Finally closes all 41 writers even when a file fails to load, so lines written so
        ' far reach disk.
        Try
            ' FileCount counts down as files finish and the bar shows Maximum minus the files
            ' left, so it reaches Maximum after the last file.
            FileCount = R20Files(Search).Length
            ProgressBar.Maximum = FileCount
            ProgressBar.Minimum = 0
            ProgressBar.Value = 0
            StatusLbl.Text = "Processing..."

            For Each TheFile In R20Files(Search)
                StatusLbl.Text = TheFile.Name
                Me.Refresh()
                ' One R20Fixture is reused for every file in the folder.
                NewFix.LoadR20(TheFile)
                For Each NewAttribute In NewFix.Attributes
                    ' Each bank step adds two slots and each page adds twenty: Bank 2, Wheel 1,
                    ' Page 1 gives 2+1+0 = 3, and Bank 1, Wheel 0, Page 2 gives 0+0+20 = 20.
                    Number = ((NewAttribute.Bank - 1) * 2) + NewAttribute.Wheel + ((NewAttribute.Page - 1) * 20)
                    ' Slots outside 0 to 40 are skipped, e.g. Bank 0, Wheel 0, Page 1 gives -2 and
                    ' writes nothing.
                    If Number <= 40 And Number >= 0 Then
                        FileList(Number).WriteLine(NewAttribute.Name)
                    End If
                Next
                FileCount -= 1
                ProgressBar.Value = ProgressBar.Maximum - FileCount
            Next

        Finally
            For n = 0 To 40
                FileList(n).Close()
            Next
        End Try
        StatusLbl.Text = "Finished"

    End Sub
#End Region

    ''' <summary>
    ''' The .r20 files of a folder, whatever the case of their extension.
    ''' </summary>
    Private Function R20Files(ByVal Folder As DirectoryInfo) As FileInfo()
        ' LCase lets ".R20" and ".r20" both match; GetFiles lists only this folder, not its
        ' subfolders.
        Return Folder.GetFiles().Where(Function(F) LCase(F.Extension) = ".r20").ToArray
    End Function

    Private Sub CloseBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBut.Click
        ' Setting DialogResult closes the form when it was opened with ShowDialog and returns OK
        ' to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

#Region " Conversion Stuff "

    Private Sub ConvertBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertBut.Click
        Dim Search As New DirectoryInfo(SearchTxt.Text)
        Dim SaveDir As New DirectoryInfo(SaveTxt.Text)
        Dim TheFile As FileInfo
        Dim Fix As Fixture
        Dim FileCount As Integer

        ' ErrorLog.txt is recreated on each run and opened before the first Load, so
        ' Convert_LoadError always has a writer.
        LogFile = New StreamWriter(New FileStream(SaveDir.FullName & "\ErrorLog.txt", FileMode.Create))

        Try
            FileCount = R20Files(Search).Length
            ProgressBar.Maximum = FileCount
            ProgressBar.Minimum = 0
            ProgressBar.Value = 0
            StatusLbl.Text = "Processing..."

            For Each TheFile In R20Files(Search)
                StatusLbl.Text = TheFile.Name
                Me.Refresh()
                ' Set before Load, so any LoadError raised during that call is logged against this
                ' file.
                FileName = TheFile.Name
                Fix = Convert.Load(TheFile)
                ' Only the extension is replaced, so "a.b.R20" is saved as "a.b.d4".
                Fix.FileName = SaveDir.FullName & "\" & Path.GetFileNameWithoutExtension(TheFile.Name) & ".d4"
                Fix.Save(True, False, True)
                FileCount -= 1
                ProgressBar.Value = ProgressBar.Maximum - FileCount
            Next

        Finally
            LogFile.Close()
        End Try
        StatusLbl.Text = "Finished"
    End Sub

    Private Sub Convert_LoadError(ByVal Title As String, ByVal Description As String) Handles Convert.LoadError
        ' Only the description is logged; the title passed with the event is not used.
        LogFile.WriteLine("Error in " & FileName & ": " & Description)
    End Sub

#End Region

#Region " Find RGB Stuff "
    Private Sub FindRGBBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindRGBBut.Click
        Dim AnalyseInfo As New ArrayList
        Dim Search As New DirectoryInfo(SearchTxt.Text)
        Dim SaveDir As New DirectoryInfo(SaveTxt.Text)

        ' The list holds a single writer, Files.txt, at index 0, and WalkDirectory writes every
        ' table row through it.
        AnalyseInfo.Add(New StreamWriter(New FileStream(SaveDir.FullName & "\Files.txt", FileMode.Create)))

        Try
            ' First = True prints the key and table header once, and row numbering starts from 0.
            Me.WalkDirectory(Search, SaveDir, AnalyseInfo, True, "", 0)

        Finally
            AnalyseInfo(0).Close()
        End Try
        StatusLbl.Text = "Finished"

    End Sub
    ''' <summary>
    ''' Walks depth first: writes a heading for this folder, one row for each flagged file, a
    ''' closing rule, then recurses into each subfolder. FileCount is ByRef, so row numbers keep
    ''' rising across folders, while the progress bar resets for each folder.
    ''' </summary>
    Private Sub WalkDirectory(ByVal SearchFolder As DirectoryInfo, ByVal SaveFolder As DirectoryInfo, ByVal AnalyseInfo As ArrayList, ByVal First As Boolean, ByVal ParentFolder As String, ByRef FileCount As Integer)
        Dim Display As Boolean
        Dim FileIO As New R20Fixture
        Dim FilesLeft As Integer
        ' Accumulates the path below the root, e.g. "Root\Sub\Deeper", which is passed down as
        ' ParentFolder and shown as "$\Root\Sub\Deeper".
        Dim Folder As String = ""
        Dim Attribute As R20Attribute
        Dim Type As String
        Dim Bank As Integer
        Dim Wheel As Integer
        Dim Name As String
        Dim ChannelString As String
        Dim RedLine As String = ""
        Dim GreenLine As String = ""
        Dim BlueLine As String = ""
        Dim CyanLine As String = ""
        Dim MagentaLine As String = ""
        Dim YellowLine As String = ""
        Dim cLine As String = ""
        Dim bLine As String = ""
        Dim dLine As String = ""
        Dim tLine As String = ""
        Dim uLine As String = ""
        Dim vLine As String = ""
        Dim Dupe As String = ""
        Dim LastType As String = ""
        Dim IsFile As Boolean = False
        Dim TypeList As New List(Of Char)

        FilesLeft = R20Files(SearchFolder).Length
        ProgressBar.Maximum = FilesLeft
        ProgressBar.Minimum = 0
        ProgressBar.Value = 0
        StatusLbl.Text = "Processing..."

        If First = True Then
            AnalyseInfo(0).WriteLine("Key:     --            - No Errors Found for this condition")
            AnalyseInfo(0).WriteLine("         Y (Channel)   - Error on the channel shown.")
            AnalyseInfo(0).WriteLine("         Dupe          - Duplicate attributes were found on 8 bit channels.")
            AnalyseInfo(0).WriteLine("         16 Bit        - 8 and 16 bit channels have different attributes.")
            AnalyseInfo(0).WriteLine("         D&B           - Both dupes and differing 8/16 bit attributes found.")
            AnalyseInfo(0).WriteLine()
            AnalyseInfo(0).WriteLine("|--------------+-------+--------+--------+--------+--------+---------+--------+--------+--------+--------+--------+--------+--------+--------|")
            AnalyseInfo(0).WriteLine("|  File  Name  |  No.  |  Red   | Green  |  Blue  |  Cyan  | Magenta | Yellow |   B    |   C    |   D    |   T    |   U    |   V    | Dupes  |")
            AnalyseInfo(0).WriteLine("|--------------+-------+--------+--------+--------+--------+---------+--------+--------+--------+--------+--------+--------+--------+--------|")
            ' The heading is padded to 121 characters plus 17 spaces so it fills the table width.
            AnalyseInfo(0).WriteLine("|  " & ("$\" & SearchFolder.Name).PadRight(121) & "                 |")
            Folder = SearchFolder.Name.ToString
        ElseIf First = False Then
            AnalyseInfo(0).WriteLine("|  " & ("$\" & ParentFolder & "\" & SearchFolder.Name).PadRight(121) & "                 |")
            Folder = ParentFolder & "\" & SearchFolder.Name.ToString
        End If
        AnalyseInfo(0).WriteLine("|--------------+-------+--------+--------+--------+--------+---------+--------+--------+--------+--------+--------+--------+--------+--------|")


        For Each TheFile As FileInfo In R20Files(SearchFolder)


            StatusLbl.Text = TheFile.Name
            Me.Refresh()

            FileIO.LoadR20(TheFile)
            ' Every column is reset to "  --" for each file so flags from the previous file do not
            ' carry over; Display decides whether a row is written at all.
            RedLine = "  --"
            GreenLine = "  --"
            BlueLine = "  --"
            CyanLine = "  --"
            MagentaLine = "  --"
            YellowLine = "  --"
            cLine = "  --"
            bLine = "  --"
            dLine = "  --"
            tLine = "  --"
            uLine = "  --"
            vLine = "  --"
            Dupe = "  --"
            LastType = ""
            Display = False
            TypeList.Clear()

            For Each Attribute In FileIO.Attributes

                Name = Attribute.Name
                Type = Attribute.AttributeType
                ChannelString = Attribute.ChannelOffset.ToString
                Bank = Attribute.Bank
                Wheel = Attribute.Wheel

                ' The first colour word found in the name decides the expected type: Red needs T,
                ' Green U, Blue V, Cyan B, Magenta C and Yellow D. Any other type flags that
                ' colour's column with the channel, e.g. "Red" on channel 4 with type U gives "Y
                ' (4)".
                If InStr(Name, "Red") Then
                    If Type <> "T" Then
                        Display = True
                        RedLine = "Y (" & ChannelString & ")"
                    End If
                ElseIf InStr(Name, "Green") Then
                    If Type <> "U" Then
                        Display = True
                        GreenLine = "Y (" & ChannelString & ")"
                    End If
                ElseIf InStr(Name, "Blue") Then
                    If Type <> "V" Then
                        Display = True
                        BlueLine = "Y (" & ChannelString & ")"
                    End If
                ElseIf InStr(Name, "Cyan") Then
                    If Type <> "B" Then
                        Display = True
                        CyanLine = "Y (" & ChannelString & ")"
                    End If
                ElseIf InStr(Name, "Magenta") Then
                    If Type <> "C" Then
                        Display = True
                        MagentaLine = "Y (" & ChannelString & ")"
                    End If
                ElseIf InStr(Name, "Yellow") Then
                    If Type <> "D" Then
                        Display = True
                        YellowLine = "Y (" & ChannelString & ")"
                    End If
                Else

                    ' In this branch the name contains none of the six colour words, so an
                    ' attribute that still carries a colour type is flagged in that type's column.
                    If Type = "B" Then
                        If Not InStr(Name, "Cyan") Then
                            Display = True
                            bLine = "Y (" & ChannelString & ")"
                        End If
                    ElseIf Type = "C" Then
                        If Not InStr(Name, "Magenta") Then
                            Display = True
                            cLine = "Y (" & ChannelString & ")"
                        End If
                    ElseIf Type = "D" Then
                        If Not InStr(Name, "Yellow") Then
                            Display = True
                            dLine = "Y (" & ChannelString & ")"
                        End If
                    ElseIf Type = "T" Then
                        If Not InStr(Name, "Red") Then
                            Display = True
                            tLine = "Y (" & ChannelString & ")"
                        End If
                    ElseIf Type = "U" Then
                        If Not InStr(Name, "Green") Then
                            Display = True
                            uLine = "Y (" & ChannelString & ")"
                        End If
                    ElseIf Type = "V" Then
                        If Not InStr(Name, "Blue") Then
                            Display = True
                            vLine = "Y (" & ChannelString & ")"
                        End If
                    End If

                End If

                ' Attributes on a real bank and wheel record their type the first time it appears;
                ' a repeat of the same type marks the file as "Dupe". Type "0" is never counted.
                If Bank <> 0 And Wheel <> 0 Then
                    If Type <> "0" Then
                        If TypeList.Contains(Type) Then
                            Display = True
                            Dupe = "Dupe"
                        Else
                            TypeList.Add(Type)

                        End If
                    End If
                End If

                ' A Bank 0, Wheel 1 attribute is compared with the attribute just before it. A
                ' different type marks "16 Bit", or " D&B" if a banked attribute already used that
                ' type. Because later attributes can overwrite Dupe, the column shows the last
                ' condition found.
                If Bank = 0 And Wheel = 1 Then
                    If LastType <> Type Then
                        Display = True
                        Dupe = "16 Bit"

                        If TypeList.Contains(Type) Then
                            Dupe = " D&B"
                        End If
                    End If
                End If

                ' LastType is cleared for each file, so its first attribute is compared against an
                ' empty type.
                LastType = Type

            Next

            If Display = True Then
                FileCount += 1
                ' Columns are padded to match the header widths, 6 characters and 7 for Magenta; a
                ' longer value such as "Y (123)" widens that row.
                AnalyseInfo(0).WriteLine("| " & TheFile.Name.PadRight(12) & " | " & FileCount.ToString.PadRight(5) & " | " & RedLine.PadRight(6) & " | " & GreenLine.PadRight(6) & " | " & BlueLine.PadRight(6) & " | " & CyanLine.PadRight(6) & " | " & MagentaLine.PadRight(7) & " | " & YellowLine.PadRight(6) & " | " & bLine.PadRight(6) & " | " & cLine.PadRight(6) & " | " & dLine.PadRight(6) & " | " & tLine.PadRight(6) & " | " & uLine.PadRight(6) & " | " & vLine.PadRight(6) & " | " & Dupe.PadRight(6) & " |")
            End If
            FilesLeft -= 1
            ProgressBar.Value = ProgressBar.Maximum - FilesLeft
        Next

        AnalyseInfo(0).WriteLine("|--------------+-------+--------+--------+--------+--------+---------+--------+--------+--------+--------+--------+--------+--------+--------|")

        ' Subfolders are visited after this folder's closing rule, so each subfolder's section
        ' follows its parent's rows.
        For Each SubFolder As DirectoryInfo In SearchFolder.GetDirectories
            WalkDirectory(SubFolder, SaveFolder, AnalyseInfo, False, Folder, FileCount)
        Next

    End Sub


#End Region

End Class
