Imports System.ComponentModel
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Public Class WizardAttributeControl
    ''' <summary>
    ''' The attribute being edited, whose function collection the selected list mirrors row for row.
    ''' </summary>
    Private _Attrib As Attribute

    ''' <summary>
    ''' Assigning the Attribute property at the end fills the available list through its setter,
    ''' because _Attrib starts as Nothing and any non-Nothing argument counts as a different
    ''' instance.
    ''' </summary>
    Public Sub New(ByRef Attrib As Attribute)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SelectedFunctionsList.SmallImageList = ColourImages
        Attribute = Attrib
    End Sub

    Public Property Attribute() As Attribute
        Get
            Return _Attrib
        End Get
        Set(ByVal value As Attribute)
            ' Refills only when a different instance is assigned; assigning Nothing keeps the
            ' current list.
            If value IsNot _Attrib Then
                _Attrib = value
                If Not _Attrib Is Nothing Then
                    FillAvailableFunctionsList()
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Clears the available list, picks the template function list for the attribute's group, and
    ''' adds one row per template with the template function as its Data. The selected list is left
    ''' untouched. ColourImages is never cleared here, so each refill adds new swatches after the
    ''' old ones.
    ''' </summary>
    Private Sub FillAvailableFunctionsList()
        Dim NewItem As Helpers.TemplateListItem
        AvailableFunctionsList.Items.Clear()


        Dim Templates = Builder.D4Templates.DefaultTemplates

        Dim Options As BindingList(Of [Function]) = Nothing

        ' Group names are matched as exact strings.
        Select Case _Attrib.Group

            Case "Intensity"
                Options = Templates.IFunctions

            Case "Pan/Tilt"
                Options = Templates.PFunctions

            Case "Colour"
                Options = Templates.CFunctions

            Case "Gobo"
                Options = Templates.GFunctions

            Case "Beam"
                Options = Templates.BFunctions

            Case "Effect"
                Options = Templates.EFunctions

            Case "Special"
                Options = Templates.SFunctions

        End Select

        ' A group not matched above leaves Options as Nothing and the list empty.
        If Options IsNot Nothing Then
            Dim ColourConv As New ColorConverter
            For Each f In Options
                NewItem = New Helpers.TemplateListItem(f.Name)
                NewItem.Data = f
                ' These tag values are the same ones Add gives the rows it creates.
                NewItem.AuthorisedNodes = "#Attribute"
                NewItem.Type = "Function"
                If _Attrib.Group = "Colour" Then
                    ' A fixed en-GB culture makes parsing of the colour string independent of the
                    ' machine's regional settings.
                    Dim col As Color = ColourConv.ConvertFromString(Nothing, New System.Globalization.CultureInfo("en-GB"), f.Colour)
                    Dim swatchImage As New Bitmap(16, 16)

                    ' Fills pixels 2 to 13 of the 16x16 bitmap, giving a 12x12 swatch inside a
                    ' 2-pixel unpainted, transparent border.
                    For X = 2 To swatchImage.Width - 3
                        For Y = 2 To swatchImage.Height - 3
                            swatchImage.SetPixel(X, Y, col)
                        Next
                    Next

                    ' No pixel matches the Transparent mask colour, so a white swatch stays white.
                    Dim index As Integer = ColourImages.Images.Add(swatchImage, Color.Transparent)
                    ' Rows for groups other than Colour keep the default image index.
                    NewItem.ImageIndex = index

                End If
                AvailableFunctionsList.Items.Add(NewItem)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Each selected template becomes a new function of _Attrib, and a matching row is added to the
    ''' selected list with the same swatch. For example, if the attribute already holds 3 functions,
    ''' the new one is added at index 3 and its row is inserted at row 3.
    ''' </summary>
    Private Sub Add_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Button.Click

        For Each SelectedFunction As Helpers.TemplateListItem In AvailableFunctionsList.SelectedItems
            ' The cast holds because FillAvailableFunctionsList gives every available row a
            ' Function as its Data.
            Dim NewFunction As New [Function](_Attrib, DirectCast(SelectedFunction.Data, [Function]))
            ' As a function dropped on the tree: its Id made unique within the attribute.
            NewFunction.Id = _Attrib.GetUniqueFunctionId(NewFunction.Id)
            _Attrib.Functions.Add(NewFunction)

            Dim NewListItem As New Helpers.TemplateListItem(NewFunction.Name)
            With NewListItem
                .Data = NewFunction
                .AuthorisedNodes = "#Attribute"
                .Type = "Function"
                .ImageIndex = SelectedFunction.ImageIndex
                ' The list view rows keep the order of the attribute's functions, which the move
                ' and remove handlers rely on.
                SelectedFunctionsList.Items.Insert(_Attrib.Functions.IndexOf(NewFunction), NewListItem)
            End With
        Next

    End Sub

    ''' <summary>
    ''' Each selected row's function is removed first and then the row itself, so the attribute and
    ''' the list shrink together.
    ''' </summary>
    Private Sub Remove_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remove_Button.Click

        For Each RemoveFunctionItem As Helpers.TemplateListItem In SelectedFunctionsList.SelectedItems
            RemoveFunctionItem.Data.Remove()
            RemoveFunctionItem.Remove()
        Next

    End Sub

    ''' <summary>
    ''' Both are cleared so that the rows and the functions stay aligned at zero length.
    ''' </summary>
    Private Sub RemoveAll_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAll_Button.Click

        SelectedFunctionsList.Items.Clear()
        _Attrib.Functions.Clear()

    End Sub

    ''' <summary>
    ''' Selected rows are visited from top to bottom, each moving up one place, so a selected block
    ''' keeps its shape. If the first row is selected, Return stops before anything moves. For
    ''' example, with rows 1 and 2 selected, row 1 goes to 0 and then row 2 goes to 1.
    ''' </summary>
    Private Sub MoveUp_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUp_Button.Click
        For Each SelectedFunction As Helpers.TemplateListItem In SelectedFunctionsList.SelectedItems
            If SelectedFunction.Index = 0 Then Return
            Dim SelectedFunctionIndex As Integer = SelectedFunction.Index
            ' The attribute's order is changed first, and then the row is moved to the same index
            ' to match.
            _Attrib.Functions.Move(SelectedFunction.Data, SelectedFunctionIndex - 1)
            SelectedFunction.Remove()
            SelectedFunctionsList.Items.Insert(SelectedFunctionIndex - 1, SelectedFunction)
        Next
    End Sub

    ''' <summary>
    ''' Selected rows are walked from the bottom up, so a lower row moves out of the way before the
    ''' row above it takes its place. For example, with rows 2 and 3 of 5 selected, row 3 goes to 4
    ''' and then row 2 goes to 3.
    ''' </summary>
    Private Sub MoveDown_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDown_Button.Click
        For i As Integer = SelectedFunctionsList.SelectedItems.Count - 1 To 0 Step -1
            Dim SelectedFunction As Helpers.TemplateListItem = DirectCast(SelectedFunctionsList.SelectedItems(i), Helpers.TemplateListItem)
            ' The bottom selected row is checked first, so if the last row is selected nothing
            ' moves.
            If SelectedFunction.Index >= SelectedFunctionsList.Items.Count - 1 Then Exit For
            Dim SelectedFunctionIndex As Integer = SelectedFunction.Index
            _Attrib.Functions.Move(SelectedFunction.Data, SelectedFunctionIndex + 1)
            SelectedFunction.Remove()
            SelectedFunctionsList.Items.Insert(SelectedFunctionIndex + 1, SelectedFunction)
        Next
    End Sub

    ''' <summary>
    ''' These handlers run only when the list view is owner-drawn, and they hand column headers back
    ''' to the standard renderer.
    ''' </summary>
    Private Sub SelectedFunctionsList_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles SelectedFunctionsList.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Sub-items are likewise left to the standard renderer.
    ''' </summary>
    Private Sub SelectedFunctionsList_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles SelectedFunctionsList.DrawSubItem
        e.DrawDefault = True
    End Sub

End Class
