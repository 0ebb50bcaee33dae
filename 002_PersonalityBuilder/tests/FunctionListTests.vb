Imports System.Windows.Forms
Imports Personality_Builder
Imports Weltezo.Personality

''' <summary>
''' The function list dialog, which keeps FunctionList.xml in the current directory.
''' </summary>
Public Class FunctionListTests

    <Fact>
    Public Sub AValueEditedOnAMappingMatchedToAFoundFunctionIsSaved()
        Dim Folder = NewFolder()
        File.WriteAllText(Path.Combine(Folder, "FunctionList.xml"), "<FunctionList><Function ID=""1"" Name=""Dimmer""><Map Name=""Dim"" Value=""0~100"" /></Function></FunctionList>")
        ' The working directory is saved here and restored in Finally, since the dialog reads and
        ' writes FunctionList.xml relative to it; leaving it pointed at the temp folder would
        ' change where later tests look.
        Dim Current = Environment.CurrentDirectory
        Dim Dialog As New FuncChooseDlg
        Try
            Environment.CurrentDirectory = Folder
            Dialog.FuncsFound = New SortedList(Of String, [Function]) From {{"Dim", New [Function](Nothing) With {.Name = "Dim"}}}
            Dialog.Show()
            Application.DoEvents()
            ' The test relies on the seeded file's one mapping being the first child of the first
            ' root node; selecting it fills lv_Values, whose item keyed "Value" is looked up next
            ' and would be Nothing otherwise.
            Dialog.tv_FuncList.SelectedNode = Dialog.tv_FuncList.Nodes(0).Nodes(0)
            Dim Value = Dialog.lv_Values.Items("Value")
            Value.Selected = True

            ' ListView.OnAfterLabelEdit is protected, so it is reached through reflection; it
            ' raises AfterLabelEdit as if 0~50 had been typed into the selected item's label.
            CallPrivate(Dialog.lv_Values, "OnAfterLabelEdit", New LabelEditEventArgs(Value.Index, "0~50"))
            Dialog.btn_OK.PerformClick()
        Finally
            Dialog.Dispose()
            Environment.CurrentDirectory = Current
        End Try

        ' The file is read only after Finally has disposed the dialog and restored the directory,
        ' so the OK press must already have written it.
        Assert.Contains("Value=""0~50""", File.ReadAllText(Path.Combine(Folder, "FunctionList.xml")))
    End Sub

End Class
