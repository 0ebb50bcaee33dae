' A dialog edits the Fixture handed to the ShowDialog overload. The left list offers template
' attributes, and Add copies them into the fixture and into the right list. Remove, Remove All and
' the move buttons change the fixture's Attributes and the right list together, so each item's
' list index matches its attribute's index. Some added attributes get a tab page, which is kept in
' the item's Tag so removal can drop it. OK rebuilds one default mode from all attributes, and
' Save runs OK before the main form's save-as handler.
Imports System.Windows.Forms
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Helpers
Public Class Wizard

    ''' <summary>
    ''' Only the ShowDialog overload sets this field, and every button handler dereferences it, so
    ''' the form has to be opened through that overload.
    ''' </summary>
    Dim _Fixture As Fixture = Nothing

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Modes are rebuilt from scratch on each OK: one mode holding every attribute in its
        ' current order. With no attributes, the fixture is left with no modes.
        _Fixture.Modes.Clear()
        If _Fixture.Attributes.Count > 0 Then
            Dim DefaultDmxGrp As New Mode(_Fixture)
            _Fixture.Modes.Add(DefaultDmxGrp)
            Dim Is16bit As Boolean = False
            For Each Attr As Attribute In _Fixture.Attributes
                Dim ModeAttr As New ModeAttribute(DefaultDmxGrp, Attr)
                DefaultDmxGrp.Attributes.Add(ModeAttr)
                ' A single 16-bit attribute is enough to label the whole mode as 16bit.
                If Attr.MaxResolution = ResolutionValues.Bits16 Then
                    Is16bit = True
                End If
            Next
            ' AutoOffset runs before naming because the name reads Channels. For example, if
            ' Channels is 12 and any attribute is 16-bit, the name becomes "12 DMX, 16bit".
            DefaultDmxGrp.AutoOffset()
            DefaultDmxGrp.Name = $"{DefaultDmxGrp.Channels} DMX, {IIf(Is16bit, 16, 8)}bit"
        End If

    End Sub


    Private Sub Wizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim AttributeTemplate As D4Templates = D4Templates.DefaultTemplates

        ' Both lists share this image list, so the ImageKey taken from an attribute's Group finds
        ' its icon in either list.
        AvailableAttributesList.SmallImageList = PersWiz.FixtureImages
        SelectedAttributesList.SmallImageList = PersWiz.FixtureImages

        For Each TemplateAttribute As Attribute In AttributeTemplate.WizardAttributes
            Dim TemplateItem As New TemplateListItem(TemplateAttribute.Name)
            With TemplateItem
                ' Data holds the template attribute itself; Add builds a new attribute from it
                ' rather than adding this object.
                .Data = TemplateAttribute
                .AuthorisedNodes = "#AttributeRoot"
                .Type = "Attribute"
                .ImageKey = TemplateAttribute.Group
                AvailableAttributesList.Items.Add(TemplateItem)
            End With
        Next

    End Sub


    Public Overloads Function ShowDialog(ByRef fixture As Fixture) As DialogResult

        _Fixture = fixture

        PropertyGrid1.SelectedObject = New FixtureSummary(fixture)

        Return MyBase.ShowDialog()

    End Function

    Private Sub Add_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Button.Click

        For Each SelectedAttribute As TemplateListItem In AvailableAttributesList.SelectedItems
            ' Each selected template produces a fresh Attribute, so adding the same template twice
            ' gives the fixture two attributes.
            Dim NewFixtureAttribute As New Attribute(_Fixture, DirectCast(SelectedAttribute.Data, Attribute))

            _Fixture.Attributes.Add(NewFixtureAttribute)

            Dim NewListItem As New TemplateListItem(SelectedAttribute.Data.Name)
            With NewListItem
                .Data = NewFixtureAttribute
                .AuthorisedNodes = "#AttributeRoot"
                .Type = "Attribute"
                .ImageKey = SelectedAttribute.ImageKey
                ' This empty subitem forms column 1. DrawSubItem paints it using the subitem's
                ' Wingdings font and picks the character from Data.MaxResolution, not from the
                ' subitem's text.
                .SubItems.Add(String.Empty, .ForeColor, .BackColor, New Font("Wingdings", 12))
                ' Inserting at the attribute's index in the collection keeps list positions
                ' aligned with _Fixture.Attributes.
                SelectedAttributesList.Items.Insert(_Fixture.Attributes.IndexOf(NewFixtureAttribute), NewListItem)

                ' Tabs are added only for names that start with "Colour", equal "Control", or
                ' start with "Gobo" without containing "Rot". For example, "Gobo 1" gets a tab and
                ' "Gobo Rot" does not.
                If .Text.StartsWith("Colour") OrElse .Text = "Control" OrElse (.Text.StartsWith("Gobo") AndAlso .Text.Contains("Rot") = False) Then
                    Dim Tabby As New TabPage(.Text)
                    Tabby.Controls.Add(New WizardAttributeControl(.Data))
                    .Tag = Tabby
                    TabCtrlWizard.TabPages.Add(Tabby)
                End If

            End With
        Next

    End Sub

    Private Sub Remove_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remove_Button.Click

        For Each RemoveAttributeItem As TemplateListItem In SelectedAttributesList.SelectedItems
            If RemoveAttributeItem.Tag IsNot Nothing Then
                TabCtrlWizard.TabPages.Remove(DirectCast(RemoveAttributeItem.Tag, TabPage))
            End If
            ' The attribute and its list item are both removed, so the two sequences stay in step.
            RemoveAttributeItem.Data.Remove()
            RemoveAttributeItem.Remove()
        Next

    End Sub

    Private Sub RemoveAll_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAll_Button.Click

        ' Tab pages are removed while the items still hold them in Tag; the Clear below discards
        ' those items.
        For Each TabItem As TemplateListItem In SelectedAttributesList.Items
            If TabItem.Tag IsNot Nothing Then
                TabCtrlWizard.TabPages.Remove(DirectCast(TabItem.Tag, TabPage))
            End If
        Next

        SelectedAttributesList.Items.Clear()
        _Fixture.Attributes.Clear()

    End Sub

    Private Sub SelectedAttributesList_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles SelectedAttributesList.DrawColumnHeader
        ' Headers and column 0 use default drawing; only the resolution column in DrawSubItem is
        ' custom.
        e.DrawDefault = True
    End Sub

    Private Sub SelectedAttributesList_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles SelectedAttributesList.DrawSubItem
        If e.ColumnIndex = 1 Then
            Using fmt As New StringFormat(StringFormat.GenericDefault), TextBrush As New SolidBrush(e.SubItem.ForeColor)

                fmt.Alignment = StringAlignment.Center
                ' One character is drawn for Bits16 and the other for any other value, centred in
                ' the cell.
                e.Graphics.DrawString(IIf(DirectCast(e.Item, TemplateListItem).Data.MaxResolution = ResolutionValues.Bits16, "þ", "¨"), e.SubItem.Font, TextBrush, e.Bounds, fmt)
            End Using
        Else
            e.DrawDefault = True
        End If

    End Sub

    Private Sub SelectedAttributesList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SelectedAttributesList.MouseUp

        ' The hit test uses a fixed x of 10, so a click anywhere along a row finds that row by its
        ' Y position; the subitem lookup then uses the real X.
        Dim ClickedItem As TemplateListItem = DirectCast(SelectedAttributesList.GetItemAt(10, e.Y), TemplateListItem)
        If ClickedItem IsNot Nothing Then
            Dim SubItem As ListViewItem.ListViewSubItem = ClickedItem.GetSubItemAt(e.X, e.Y)
            ' Only the second subitem, the 16-bit cell, toggles; clicks on the name column do not.
            If SubItem IsNot Nothing AndAlso ClickedItem.SubItems.IndexOf(SubItem) = 1 Then
                ClickedItem.Data.MaxResolution = IIf(ClickedItem.Data.MaxResolution = ResolutionValues.Bits8, ResolutionValues.Bits16, ResolutionValues.Bits8)
                ' The cell's displayed character follows the new MaxResolution when it is next
                ' drawn.
                SubItem.Text = String.Empty
            End If
        End If

    End Sub

    Private Sub MoveUp_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUp_Button.Click
        For Each SelectedAttribute As TemplateListItem In SelectedAttributesList.SelectedItems
            ' Once a selected item sits at the top, the whole move stops, including any remaining
            ' selected items.
            If SelectedAttribute.Index = 0 Then Return
            Dim SelectedAttributeIndex As Integer = SelectedAttribute.Index
            ' The item is taken out of both sequences and reinserted one place higher, so an item
            ' at index 3 ends up at 2 in both.
            SelectedAttribute.Data.Remove()
            SelectedAttribute.Remove()
            _Fixture.Attributes.Insert(SelectedAttributeIndex - 1, SelectedAttribute.Data)
            SelectedAttributesList.Items.Insert(SelectedAttributeIndex - 1, SelectedAttribute)
        Next
    End Sub

    Private Sub MoveDown_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDown_Button.Click
        ' The selection is walked backwards so that lower items move first; if the last selected
        ' item is already at the bottom, nothing moves.
        For i As Integer = SelectedAttributesList.SelectedItems.Count - 1 To 0 Step -1
            Dim SelectedAttribute As TemplateListItem = DirectCast(SelectedAttributesList.SelectedItems(i), TemplateListItem)
            If SelectedAttribute.Index >= SelectedAttributesList.Items.Count - 1 Then Exit For
            Dim SelectedAttributeIndex As Integer = SelectedAttribute.Index
            SelectedAttribute.Data.Remove()
            SelectedAttribute.Remove()
            _Fixture.Attributes.Insert(SelectedAttributeIndex + 1, SelectedAttribute.Data)
            SelectedAttributesList.Items.Insert(SelectedAttributeIndex + 1, SelectedAttribute)
        Next
    End Sub

    Private Sub SelectedAttributesList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelectedAttributesList.KeyDown
        ' Delete with no modifier keys reuses the Remove button's handler.
        If e.KeyCode = Keys.Delete AndAlso e.Modifiers = 0 Then
            Remove_Button_Click(sender, e)
        End If
    End Sub

    Private Sub AvailableAttributesList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AvailableAttributesList.MouseDown
        ' A left double-click adds every selected available attribute, just as the Add button
        ' does.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso e.Clicks = 2 Then
            Add_Button_Click(sender, e)
        End If
    End Sub

    Private Sub Save_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_Button.Click
        ' The OK logic runs first, so the fixture's rebuilt default mode is in place before the
        ' save-as handler runs.
        OK_Button_Click(sender, e)
        PersWiz.MenuSaveAs_Click(sender, e)
    End Sub

End Class
