' Maps discovered Function objects onto entries of a FunctionList.xml document and lets the user
' edit that mapping. On Shown the file is loaded, or an empty root is created in its place. The
' tree and combo box get one level-0 node per function element, and the tree gets one level-1
' child per child element. Each found function is then matched by name against the tree. A match
' takes over the tree node's Tag and carries the XML node itself; functions without a match go
' into lv_FuncsFound. The XmlDocument, the tree node tags and MaxFuncID are shared by every
' handler, and OK writes the document back.
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder.Extensions
Imports System.Xml

Public Class FuncChooseDlg

    Dim FuncsListFile As New XmlDocument
    Dim FuncsListNode As XmlNode
    ''' <summary>
    ''' Highest ID read from the file or issued since, so a new function always gets MaxFuncID + 1.
    ''' </summary>
    Dim MaxFuncID As Integer
    Public FuncsFound As SortedList(Of String, [Function])

    ''' <summary>
    ''' Only this button saves, to a path relative to the current working directory; the whole
    ''' in-memory document is written with every edit made so far.
    ''' </summary>
    Private Sub btn_OK_Click(sender As Object, e As System.EventArgs) Handles btn_OK.Click
        FuncsListFile.Save("FunctionList.xml")
        Close()
    End Sub

    ''' <summary>
    ''' Stores the list before the modal loop starts, because the Shown handler reads FuncsFound
    ''' once the form appears.
    ''' </summary>
    Overloads Sub ShowDialog(ByVal FuncsFound As SortedList(Of String, [Function]))
        Me.FuncsFound = FuncsFound
        MyBase.ShowDialog()
    End Sub

    Private Sub FuncChooseDlg_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            lbl_Working.Text = "Loading functions list file..."
            Refresh()

            MaxFuncID = 0
            ' A missing file is logged and replaced by an empty FunctionList root, so a first run
            ' starts with no functions; any other load error reaches the outer Catch.
            Try
                FuncsListFile.Load("FunctionList.xml")
            Catch ex As System.IO.FileNotFoundException
                Weltezo.General.ExceptionHandling.ExceptionManager.LogException(ex, TraceEventType.Error)
                FuncsListFile.LoadXml("<?xml version=""1.0"" encoding=""iso-8859-1""?><FunctionList />")
            End Try
            FuncsListNode = FuncsListFile.SelectSingleNode("FunctionList")
            cmb_FuncList.Items.Clear()
            tv_FuncList.Nodes.Clear()
            lv_Values.Items.Clear()
            lv_Values.GridLines = False

            lbl_Working.Text = "Reading functions list file..."
            pb_Working.Maximum = FuncsListNode.ChildNodes.Count
            pb_Working.Value = 0
            pb_Working.Visible = True
            Refresh()

            tv_FuncList.BeginUpdate()
            For Each FuncNode As XmlNode In FuncsListNode
                ' A missing or non-numeric ID throws here, which ends in the outer Catch with the
                ' error box and Close.
                Dim ID As Integer = Integer.Parse(FuncNode.Attributes("ID").Value)
                If ID > MaxFuncID Then MaxFuncID = ID
                cmb_FuncList.Items.Add(ID & ") " & FuncNode.Attributes("Name").Value)

                ' Text is "ID) Name", so ID 7 named Move shows as "7) Move", while the node key is
                ' just "7" so that Nodes("7") can find it from the combo box.
                Dim FuncTreeNode As TreeNode = tv_FuncList.Nodes.Add(FuncNode.Attributes("ID").Value & ") " & FuncNode.Attributes("Name").Value)
                FuncTreeNode.Name = FuncNode.Attributes("ID").Value
                FuncTreeNode.Tag = FuncNode
                For Each AttributeNode As XmlNode In FuncNode.ChildNodes
                    ' Child nodes are keyed by their Name attribute, which is what Nodes.Find
                    ' matches found functions against below.
                    With FuncTreeNode.Nodes.Add(AttributeNode.Attributes("Name").Value)
                        .Name = AttributeNode.Attributes("Name").Value
                        .Tag = AttributeNode
                    End With
                Next
                pb_Working.Value += 1
            Next
            tv_FuncList.EndUpdate()
            pb_Working.Visible = False
            lbl_Working.Text = ""
            Refresh()
        Catch ex As Exception
            Weltezo.General.ExceptionHandling.ExceptionManager.LogException(ex, TraceEventType.Error)
            MessageBox.Show("Unable to parse function list file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try

        If FuncsFound IsNot Nothing Then
            lbl_Working.Text = "Reading functions found..."
            pb_Working.Maximum = FuncsFound.Count
            pb_Working.Value = 0
            pb_Working.Visible = True
            Refresh()

            lv_FuncsFound.BeginUpdate()
            lv_FuncsFound.Items.Clear()
            ' Detaching the sorter stops the list re-sorting on every insert; reattaching it at
            ' the end sorts once.
            ListViewSorter1.Off = True
            For Each [Function] As [Function] In FuncsFound.Values
                ' Find with True searches child nodes too, so an existing mapping is located by
                ' its key whatever function it sits under.
                Dim FuncTreeNode() As TreeNode = tv_FuncList.Nodes.Find([Function].Name, True)
                If FuncTreeNode.Length = 0 Then
                    AddFuncFound(lv_FuncsFound, [Function])
                Else
                    ' A match gets the XML node through SetTag and then replaces it as the tree
                    ' node's Tag; AfterSelect and RemoveNameMapping rely on this to unwrap the
                    ' Function's Tag back to the XmlNode.
                    [Function].SetTag(FuncTreeNode(0).Tag)
                    FuncTreeNode(0).Tag = [Function]
                End If
                pb_Working.Value += 1
            Next
            pb_Working.Visible = False

            lbl_Working.Text = "Sorting functions found..."
            Refresh()
            ListViewSorter1.Off = False
            lv_FuncsFound.EndUpdate()

            lbl_Working.Text = ""
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Sub-item order is fixed: 0 name, 1 parent name, 2 group, 3 range, 4 colour. AddNameMapping
    ''' reads indexes 3 and 4, and the sorter uses these positions.
    ''' </summary>
    Private Sub AddFuncFound(ByVal ListView1 As System.Windows.Forms.ListView, ByVal Func As [Function])
        Dim FuncListItem As ListViewItem = ListView1.Items.Add(Func.Name)
        FuncListItem.Name = Func.Name
        FuncListItem.Tag = Func
        FuncListItem.SubItems.Add(Func.Parent.Name)
        ' DirectCast throws if the parent is not an Attribute.
        FuncListItem.SubItems.Add(DirectCast(Func.Parent, Attribute).Group)
        If Func.Display.Type = DisplayTextFormat.None Then
            FuncListItem.SubItems.Add("")
        Else
            ' RangeStart 0 and RangeEnd 10 give "0~10"; the column stays blank when the display
            ' type is None.
            FuncListItem.SubItems.Add(Func.RangeStart & "~" & Func.RangeEnd)
        End If
        If Func.Colour Is Nothing Then
            FuncListItem.SubItems.Add("")
        Else
            FuncListItem.SubItems.Add(Func.Colour)
        End If
    End Sub

    Private Sub btn_AddFunc_Click(sender As System.Object, e As System.EventArgs) Handles btn_AddFunc.Click
        ' Strips every "ID) " prefix, so picking "3) Walk" yields "Walk" and creates a new
        ' function with a fresh ID rather than reusing 3.
        While cmb_FuncList.Text <> "" And cmb_FuncList.Text.Contains(") ")
            cmb_FuncList.Text = cmb_FuncList.Text.Remove(0, cmb_FuncList.Text.IndexOf(") ") + 2)
        End While
        If cmb_FuncList.Text <> "" Then
            Dim NewFunc As XmlElement = FuncsListFile.CreateElement("Function")
            Dim NewIDAttr As XmlAttribute = FuncsListFile.CreateAttribute("ID")
            MaxFuncID += 1
            NewIDAttr.Value = MaxFuncID
            NewFunc.Attributes.Append(NewIDAttr)
            Dim NewNameAttr As XmlAttribute = FuncsListFile.CreateAttribute("Name")
            NewNameAttr.Value = cmb_FuncList.Text
            NewFunc.Attributes.Append(NewNameAttr)
            cmb_FuncList.Items.Add(MaxFuncID & ") " & NewNameAttr.Value)
            Dim FuncTreeNode As TreeNode = tv_FuncList.Nodes.Add(MaxFuncID & ") " & NewNameAttr.Value)
            ' Key set as text of the new ID to match the nodes loaded from the file.
            FuncTreeNode.Name = MaxFuncID
            ' AppendChild returns the appended element, so the Tag holds the node that now lives
            ' in the document.
            FuncTreeNode.Tag = FuncsListNode.AppendChild(NewFunc)
            cmb_FuncList.Text = ""
        End If
    End Sub

    Private Sub tv_FuncList_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tv_FuncList.AfterSelect
        ' Adding a mapping needs both a tree selection and at least one selected found function.
        btn_AddName.Enabled = tv_FuncList.SelectedNode IsNot Nothing And lv_FuncsFound.SelectedItems.Count > 0
        btn_RemoveName.Enabled = tv_FuncList.SelectedNode IsNot Nothing And tv_FuncList.SelectedNode.Level = 1

        lv_Values.BeginUpdate()
        lv_Values.Items.Clear()
        lv_Values.GridLines = False
        ' Only mapping nodes (level 1) show attribute values; function nodes leave the list empty.
        If tv_FuncList.SelectedNode IsNot Nothing AndAlso tv_FuncList.SelectedNode.Level = 1 Then
            Dim Func As Object = tv_FuncList.SelectedNode.Tag
            If TypeOf Func Is [Function] Then Func = Func.Tag
            If TypeOf Func Is XmlNode Then
                With DirectCast(Func, XmlNode)
                    For Each Attribute As XmlAttribute In .Attributes
                        ' Each value goes in the editable first column, with the attribute name
                        ' beside it in bold grey. The item Name is the attribute name, which the
                        ' label-edit handlers use to block or write back the edit.
                        Dim AttributeItem As ListViewItem = lv_Values.Items.Add(Attribute.Value)
                        AttributeItem.Name = Attribute.Name
                        AttributeItem.UseItemStyleForSubItems = False
                        With AttributeItem.SubItems.Add(Attribute.Name)
                            .BackColor = Color.LightGray
                            .Font = New Font(.Font, FontStyle.Bold)
                        End With
                    Next
                End With
                lv_Values.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                ' Widens the value column to fill whatever width the name column leaves, less a
                ' 4-pixel margin.
                lv_Values.Columns(0).Width = Math.Max(lv_Values.Columns(0).Width, lv_Values.Width - lv_Values.Columns(1).Width - 4)
                lv_Values.GridLines = True
            End If
        End If
        lv_Values.EndUpdate()
    End Sub

    Private Sub btn_AddName_Click(sender As System.Object, e As System.EventArgs) Handles btn_AddName.Click
        ' Walks up to the level-0 ancestor, so a selected mapping still adds the new maps under
        ' its own function.
        Dim Parent As TreeNode = tv_FuncList.SelectedNode
        While Parent IsNot Nothing
            If Parent.Level = 0 Then Exit While
            Parent = Parent.Parent
        End While
        If Parent IsNot Nothing Then AddNameMapping(lv_FuncsFound.SelectedItems, Parent)
    End Sub

    Private Sub AddNameMapping(ByVal Funcs As ListView.SelectedListViewItemCollection, ByVal Parent As TreeNode)
        ' Only level-0 nodes carry an XmlElement tag, so anything else is ignored.
        If TypeOf Parent.Tag Is XmlElement Then
            For Each Func As ListViewItem In Funcs
                If TypeOf Func.Tag Is [Function] Then
                    Dim NewFunc As XmlElement = FuncsListFile.CreateElement("Map")
                    Dim NewNameAttr As XmlAttribute = FuncsListFile.CreateAttribute("Name")
                    NewNameAttr.Value = Func.Tag.Name
                    NewFunc.Attributes.Append(NewNameAttr)
                    NewNameAttr = FuncsListFile.CreateAttribute("Value")
                    ' Value falls back from colour to range to name; with no colour and range
                    ' "0~10", Value becomes "0~10".
                    NewNameAttr.Value = Func.Tag.Name
                    If Func.SubItems(4).Text <> "" Then
                        NewNameAttr.Value = Func.SubItems(4).Text
                    ElseIf Func.SubItems(3).Text <> "" Then
                        NewNameAttr.Value = Func.SubItems(3).Text
                    End If
                    NewFunc.Attributes.Append(NewNameAttr)
                    NewNameAttr = FuncsListFile.CreateAttribute("Step")
                    NewNameAttr.Value = "0"
                    NewFunc.Attributes.Append(NewNameAttr)
                    NewNameAttr = FuncsListFile.CreateAttribute("AttributeID")
                    NewNameAttr.Value = "0"
                    NewFunc.Attributes.Append(NewNameAttr)
                    NewNameAttr = FuncsListFile.CreateAttribute("Group")
                    NewNameAttr.Value = ""
                    NewFunc.Attributes.Append(NewNameAttr)
                    ' The Function now holds its new Map element, which is how later edits and
                    ' removals reach the XML.
                    Func.Tag.Tag = NewFunc
                    Parent.Tag.AppendChild(NewFunc)
                    ' The new tree node carries the Function itself, matching how nodes matched at
                    ' load time are tagged.
                    Parent.Nodes.Add(Func.Tag.Name).Tag = Func.Tag
                    Func.Remove()
                End If
            Next
        End If
    End Sub

    Private Sub lv_FuncsFound_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lv_FuncsFound.ItemSelectionChanged
        btn_AddName.Enabled = tv_FuncList.SelectedNode IsNot Nothing And lv_FuncsFound.SelectedItems.Count > 0
    End Sub

    Private Sub cmb_FuncList_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_FuncList.SelectedIndexChanged
        If TypeOf cmb_FuncList.SelectedItem Is String Then
            ' Text before the first ")" is the ID key, so "7) Move" selects the tree node keyed
            ' "7".
            Dim FuncID As String = cmb_FuncList.SelectedItem.Split(")")(0)
            tv_FuncList.SelectedNode = tv_FuncList.Nodes(FuncID)
        End If
    End Sub

    Private Sub lv_FuncsFound_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv_FuncsFound.ColumnClick
        ' Column holds the 1-based column index with its sign as direction: clicking column 2 sets
        ' 3, clicking it again sets -3 for descending.
        If ListViewSorter1.Column = e.Column + 1 Then
            ListViewSorter1.Column *= -1
        Else
            ListViewSorter1.Column = e.Column + 1
        End If
        lv_FuncsFound.Sort()
    End Sub

    ''' <summary>
    ''' Compares found-function rows by one sub-item without case; 0 leaves the order untouched.
    ''' </summary>
    Private Class ListViewSorter
        Implements System.Collections.IComparer
        Public Column As Integer = 1
        Private StrCompare As System.Collections.IComparer = New System.Collections.CaseInsensitiveComparer
        Private Parent As System.Windows.Forms.ListView

        Public Property Off() As Boolean
            Get
                ' Off is true whenever this sorter is not the list's current ItemSorter.
                Return Not Parent.ListViewItemSorter Is Me
            End Get
            Set(value As Boolean)
                If value Then
                    Parent.ListViewItemSorter = Nothing
                Else
                    Parent.ListViewItemSorter = Me
                End If
            End Set
        End Property

        Sub New(ByVal Parent As System.Windows.Forms.ListView)
            Me.Parent = Parent
            Parent.ListViewItemSorter = Me
        End Sub

        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            If Column = 0 Then
                Return 0
            ElseIf Column < 0 Then
                ' A negative Column swaps x and y, so -3 compares sub-item 2 in descending order.
                Return StrCompare.Compare(y.SubItems(0 - Column - 1).Text, x.SubItems(0 - Column - 1).Text)
            Else
                Return StrCompare.Compare(x.SubItems(Column - 1).Text, y.SubItems(Column - 1).Text)
            End If
        End Function

    End Class

    Dim ListViewSorter1 As ListViewSorter
    Private Sub FuncChooseDlg_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Attaches the sorter in Load, so it exists before Shown switches it off and on.
        ListViewSorter1 = New ListViewSorter(lv_FuncsFound)
    End Sub

    Private Sub lv_Values_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lv_Values.BeforeLabelEdit
        For Each Attribute As ListViewItem In lv_Values.SelectedItems
            ' Name edits are cancelled, since the Name is the key that links a mapping to its
            ' found function.
            If Attribute.Name = "Name" Then e.CancelEdit = True
        Next
    End Sub

    Private Sub lv_Values_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lv_Values.AfterLabelEdit
        ' Only a level-1 node has its edits written, to its XmlNode or to the Map element that its
        ' Function holds, as AfterSelect shows them.
        If tv_FuncList.SelectedNode Is Nothing OrElse (tv_FuncList.SelectedNode.Level <> 1 Or lv_Values.SelectedItems.Count = 0) Then Exit Sub
        ' A Nothing label means the user cancelled the edit, so the XML is left unchanged.
        If e.Label Is Nothing Then Exit Sub
        Dim Func As Object = tv_FuncList.SelectedNode.Tag
        If TypeOf Func Is [Function] Then Func = Func.Tag
        If Not TypeOf Func Is XmlNode Then Exit Sub
        With DirectCast(Func, XmlNode)
            ' The item Name set in AfterSelect picks which XML attribute receives the new text.
            .Attributes(lv_Values.SelectedItems(0).Name).Value = e.Label
        End With
    End Sub

    Private Sub btn_RemoveName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RemoveName.Click
        ' Only mapping nodes can be removed here; functions are removed with Delete in the tree.
        If tv_FuncList.SelectedNode IsNot Nothing AndAlso tv_FuncList.SelectedNode.Level = 1 Then
            lv_FuncsFound.BeginUpdate()
            ListViewSorter1.Off = True
            RemoveNameMapping(tv_FuncList.SelectedNode)
            ListViewSorter1.Off = False
            lv_FuncsFound.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Puts the Function back in the found list, detaches its XML node from the document and drops
    ''' the tree node. A node with no parent is warned about rather than removed.
    ''' </summary>
    Private Sub RemoveNameMapping(ByVal Node As TreeNode)
        Dim Func As Object = Node.Tag
        If TypeOf Func Is [Function] Then
            AddFuncFound(lv_FuncsFound, Func)
            Func = Func.Tag
        End If
        If TypeOf Func Is XmlNode Then
            If Func.ParentNode IsNot Nothing Then
                Func.ParentNode.RemoveChild(Func)
            Else
                MessageBox.Show("An inconsistency has been detected file may not save correctly.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        Node.Remove()
    End Sub

    Private Sub cmb_FuncList_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_FuncList.KeyUp
        ' Enter adds the typed function, and the key press is suppressed so the combo box does not
        ' act on it as well.
        If e.KeyCode = Keys.Enter Then
            btn_AddFunc_Click(sender, Nothing)
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub tv_FuncList_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tv_FuncList.KeyUp
        If e.KeyCode = Keys.Delete And tv_FuncList.SelectedNode IsNot Nothing Then
            If tv_FuncList.SelectedNode.Level = 0 Then
                lv_FuncsFound.BeginUpdate()
                ListViewSorter1.Off = True
                ' ToArray takes a copy, because RemoveNameMapping removes nodes from the
                ' collection being looped over.
                For Each Node As TreeNode In tv_FuncList.SelectedNode.Nodes.Cast(Of TreeNode)().ToArray()
                    RemoveNameMapping(Node)
                Next
                ListViewSorter1.Off = False
                lv_FuncsFound.EndUpdate()
                Dim Func As XmlNode = tv_FuncList.SelectedNode.Tag
                Func.ParentNode.RemoveChild(Func)
                ' The combo entry is found by its exact "ID) Name" text, the same text the tree
                ' node shows.
                cmb_FuncList.Items.RemoveAt(cmb_FuncList.FindStringExact(tv_FuncList.SelectedNode.Text))
                tv_FuncList.SelectedNode.Remove()

            Else
                ' For a mapping node, Delete does the same as the remove button.
                btn_RemoveName_Click(sender, Nothing)
            End If
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
