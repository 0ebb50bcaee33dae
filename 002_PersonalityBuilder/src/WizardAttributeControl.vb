Imports System.ComponentModel
Imports Weltezo.Personality
Imports Weltezo.Personality.Builder
Public Class WizardAttributeControl
    Private _Attrib As Attribute

    Public Sub New(ByRef Attrib As Attribute)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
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


    Private Sub FillAvailableFunctionsList()
        Dim NewItem As Helpers.TemplateListItem
        AvailableFunctionsList.Items.Clear()


        Dim Templates = Builder.D4Templates.DefaultTemplates

        Dim Options As BindingList(Of [Function]) = Nothing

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
                NewItem.AuthorisedNodes = "#Attribute"
                NewItem.Type = "Function"
                If _Attrib.Group = "Colour" Then
                    ' A fixed en-GB culture makes parsing of the colour string independent of the
                    ' machine's regional settings.
                    Dim col As Color = ColourConv.ConvertFromString(Nothing, New System.Globalization.CultureInfo("en-GB"), f.Colour)
                    Dim redImage As New Bitmap(16, 16)

                    ' Fills pixels 2 to 13 of the 16x16 bitmap, giving a 12x12 swatch inside a
                    ' 2-pixel unpainted, transparent border.
                    For X = 2 To redImage.Width - 3
                        For Y = 2 To redImage.Height - 3
                            redImage.SetPixel(X, Y, col)
                        Next
                    Next

                    ' White is passed as the mask colour, so any white pixels in the swatch are
                    ' drawn transparent.
                    Dim index As Integer = ColourImages.Images.Add(redImage, Color.White)
                    NewItem.ImageIndex = index

                End If
                AvailableFunctionsList.Items.Add(NewItem)
            Next
        End If

    End Sub

End Class
