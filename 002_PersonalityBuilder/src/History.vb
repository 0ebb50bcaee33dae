' Builds an HTML report of dated history entries from every .d4 fixture file in a chosen folder,
' and writes load problems to an ErrorLog.txt beside the report. The browse buttons fill the
' folder and output text boxes, and the Compile button reads them. It opens the log and the
' report, then loads each file into a fresh Fixture and writes one table row per entry in the
' picked date range. Convert_LoadError relies on the shared LogFile and FileName fields, so both
' must be set before it runs. A small adapter also lets a TypeConverter act as a format provider.
Imports Weltezo.Personality
Imports System.IO

Public Class HistoryCompiler

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Events "

    Private Sub BrowseSearchBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseSearchBut.Click
        If FolderBrowser.ShowDialog = DialogResult.OK Then
            SearchTxt.Text = FolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub BrowseSaveBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseSaveBut.Click
        If SaveDlg.ShowDialog = DialogResult.OK Then
            SaveTxt.Text = SaveDlg.FileName
        End If
    End Sub

    Private Sub CloseBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBut.Click
        ' Setting DialogResult on a modally shown form closes it and hands OK back to the code
        ' that opened it.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub CompileBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompileBut.Click

        Dim SearchDir As DirectoryInfo = New DirectoryInfo(SearchTxt.Text)
        Dim SaveInfo As FileInfo = New FileInfo(SaveTxt.Text)

        ' The log sits in the report's folder and is truncated on every run, because
        ' FileMode.Create overwrites it. It must be open before any Convert_LoadError call, since
        ' that handler writes to it.
        LogFile = New StreamWriter(New FileStream(SaveInfo.Directory.FullName + "\ErrorLog.txt", FileMode.Create))

        Dim HTMLFile As StreamWriter = New StreamWriter(New FileStream(SaveInfo.FullName, FileMode.Create))

        Try
            WriteHtmHeader(HTMLFile)

            Dim Todo As Integer = SearchDir.GetFiles("*.d4").Length
            ProgressBar.Maximum = Todo
            ProgressBar.Minimum = 0
            ProgressBar.Value = 0
            StatusLbl.Text = "Processing..."

            For Each D4File As FileInfo In SearchDir.GetFiles("*.d4")
                StatusLbl.Text = D4File.Name
                ' FileName is set before loading so that any log line written for this file names
                ' it.
                FileName = D4File.Name
                Me.Refresh()
                ' A new Fixture for each file keeps one file's history from carrying into the
                ' next. Whatever Name holds after loading, Temp or otherwise, fills the Fixture
                ' column.
                CurrentFixture = New Fixture
                CurrentFixture.Name = "Temp"
                Try
                    ' What the file could not hold is logged as well as a file that can not be read.
                    For Each Result In CurrentFixture.Load(D4File.FullName)
                        Convert_LoadError("Load", Result.Message)
                    Next
                Catch ex As Exception
                    Convert_LoadError("Load", ex.Message)
                End Try
                For Each HistoryEntry As History In CurrentFixture.History
                    ' Keeps entries dated after StartDate minus one day and up to EndDate, with
                    ' both pickers' time of day included. For example, a start of 10 Mar 14:00
                    ' gives a lower bound of 9 Mar 14:00, so an entry dated 10 Mar (midnight)
                    ' still counts. The entry text is a dd-MM-yy date.
                    Dim EntryDate As Date = Date.ParseExact(HistoryEntry.Date, "dd-MM-yy", Globalization.CultureInfo.InvariantCulture)
                    If EntryDate > DateAdd(DateInterval.Day, -1, StartDate.Value) And EntryDate <= EndDate.Value Then
                        HTMLFile.WriteLine("<tr>")
                        HTMLFile.WriteLine("<td>" + CurrentFixture.Company + "</td>")
                        HTMLFile.WriteLine("<td>" + CurrentFixture.Name + "</td>")
                        HTMLFile.WriteLine("<td>" + D4File.Name + "</td>")
                        HTMLFile.WriteLine("<td>" + HistoryEntry.Date + "</td>")
                        HTMLFile.WriteLine("<td>" + HistoryEntry.Comment + "</td>")
                        HTMLFile.WriteLine("</tr>")
                    End If
                Next

                Todo -= 1
                ProgressBar.Value = ProgressBar.Maximum - Todo

            Next

            ' The footer is written only when every file is processed. If an exception occurs, the
            ' report is closed without it.
            WriteHtmFooter(HTMLFile)

        Finally
            HTMLFile.Close()
            LogFile.Close()
        End Try

        ' This line is reached only without an exception, because any exception passes up after
        ' the Finally block.
        StatusLbl.Text = "Finished"

    End Sub

    Private Sub WriteHtmHeader(ByVal HTMLFile As StreamWriter)
        HTMLFile.WriteLine("<html>")
        HTMLFile.WriteLine("<head>")
        HTMLFile.WriteLine("<title>Weltezo Personality Library</title>")
        HTMLFile.WriteLine("<LINK rel='stylesheet' type='text/css' href='./Personality.css'>")
        HTMLFile.WriteLine("</head>")
        ' CStr(Now()) formats the timestamp in the current culture.
        HTMLFile.WriteLine("<h1>Compiled History - " + CStr(Now()) + "</h1>")
        HTMLFile.WriteLine("<table cellpadding=5 cellspacing=5 border=0 width=100% ID='Table1'>")
        HTMLFile.WriteLine("<tr bgcolor='#600000'>")
        HTMLFile.WriteLine("<td>Manufacturer</td>")
        HTMLFile.WriteLine("<td>Fixture</td>")
        HTMLFile.WriteLine("<td>File Name</td>")
        HTMLFile.WriteLine("<td>Date</td>")
        HTMLFile.WriteLine("<td>History</td>")
        HTMLFile.WriteLine("</tr>")
    End Sub

    Private Sub WriteHtmFooter(ByVal HTMLFile As StreamWriter)
        HTMLFile.WriteLine("</table>")
        HTMLFile.WriteLine("</body>")
        HTMLFile.WriteLine("</html>")
    End Sub
#End Region


    Private WithEvents Convert As New R20Cls
    Private LogFile As StreamWriter
    Private FileName As String

    Private WithEvents CurrentFixture As Fixture

    ''' <summary>
    ''' Title is ignored. The message names whichever file was last stored in FileName.
    ''' </summary>
    Private Sub Convert_LoadError(ByVal Title As String, ByVal Description As String) Handles Convert.LoadError
        LogFile.WriteLine("Error in " + FileName + ": " + Description)
    End Sub

End Class

''' <summary>
''' Lets formatting calls that take an IFormatProvider produce text through a TypeConverter. The
''' format string is ignored and ConvertToString decides the output.
''' </summary>
Friend Class TypeConverterToFormatProvider
    Implements IFormatProvider, ICustomFormatter

    Private _Converter As System.ComponentModel.TypeConverter

    Sub New(ByRef Converter As System.ComponentModel.TypeConverter)
        _Converter = Converter
    End Sub

    Function GetFormat(ByVal formatType As Type) As Object Implements System.IFormatProvider.GetFormat
        ' Type names are compared as strings. Returning Nothing for any other request lets the
        ' caller fall back to its default formatting.
        If formatType.ToString() = GetType(System.ICustomFormatter).ToString Then
            Return Me
        Else
            Return Nothing
        End If
    End Function

    Public Function Format(ByVal formatString As String, ByVal arg As Object, ByVal formatProvider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        Return _Converter.ConvertToString(arg)
    End Function
End Class
