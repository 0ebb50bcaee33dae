Imports System.ComponentModel

''' <summary>
''' Draws one named square of GridSize for each row of the Data grid's list, left to right and
''' wrapped at the control's width, and redraws as that list changes.
''' </summary>
Public Class CellLayoutGrid
    Inherits UserControl

    ''' <summary>
    ''' WithEvents lets the DataSourceChanged handler follow whichever grid is assigned to Data.
    ''' </summary>
    Private WithEvents _Data As DataGrid
    ''' <summary>
    ''' Holds the grid's data source when it is an IList, or Nothing otherwise; while it is an
    ''' IBindingList, this control listens to its ListChanged event.
    ''' </summary>
    Private _List As IList
    ''' <summary>
    ''' X is the width and Y the height of each square, in pixels.
    ''' </summary>
    Private _GridSize As New Point(30, 30)

    Public Sub New()

        ' Resizing changes how the squares wrap, so the whole control is repainted.
        ResizeRedraw = True
        DoubleBuffered = True

    End Sub

    Public Property Data() As DataGrid
        Get
            Return _Data
        End Get
        Set(ByVal Value As DataGrid)
            _Data = Value
            BindList()
        End Set
    End Property

    Public Property GridSize() As Point
        Get
            Return _GridSize
        End Get
        Set(ByVal Value As Point)
            _GridSize = Value
            LayoutCells()
        End Set
    End Property

    Private Sub _Data_DataSourceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _Data.DataSourceChanged

        BindList()

    End Sub

    Private Sub BindList()

        ' The old list is unhooked first, so its later changes no longer redraw this control.
        If TypeOf _List Is IBindingList Then RemoveHandler CType(_List, IBindingList).ListChanged, AddressOf List_ListChanged
        _List = Nothing
        If _Data IsNot Nothing Then _List = TryCast(_Data.DataSource, IList)
        If TypeOf _List Is IBindingList Then AddHandler CType(_List, IBindingList).ListChanged, AddressOf List_ListChanged
        LayoutCells()

    End Sub

    Private Sub List_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)

        LayoutCells()

    End Sub

    Private ReadOnly Property Columns() As Integer
        Get
            ' The value is never below 1, and an X of 0 counts as 1; for example, a width of 95
            ' with X of 30 gives 3 columns.
            Return Math.Max(1, ClientSize.Width \ Math.Max(1, _GridSize.X))
        End Get
    End Property

    ''' <summary>
    ''' Sets the scroll area to the rows of squares and redraws.
    ''' </summary>
    Private Sub LayoutCells()

        Dim Count As Integer = If(_List Is Nothing, 0, _List.Count)
        ' This rounds up, so 7 items in 3 columns give (7+2)\3 = 3 rows.
        Dim Rows As Integer = (Count + Columns - 1) \ Columns
        ' The scroll width is a single square, so a horizontal scrollbar appears only when the
        ' control is narrower than one square.
        AutoScrollMinSize = New Size(If(Count = 0, 0, _GridSize.X), Rows * _GridSize.Y)
        Invalidate()

    End Sub

    Protected Overrides Sub OnClientSizeChanged(ByVal e As EventArgs)

        MyBase.OnClientSizeChanged(e)
        LayoutCells()

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        MyBase.OnPaint(e)
        If _List Is Nothing Then Return
        For Index As Integer = 0 To _List.Count - 1
            ' AutoScrollPosition is negative when scrolled. With 3 columns, index 4 sits at
            ' (30,30). One pixel is taken off each side because DrawRectangle draws one pixel
            ' wider and taller than the size given.
            Dim Square As New Rectangle(AutoScrollPosition.X + (Index Mod Columns) * _GridSize.X, AutoScrollPosition.Y + (Index \ Columns) * _GridSize.Y, _GridSize.X - 1, _GridSize.Y - 1)
            e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, Square)
            TextRenderer.DrawText(e.Graphics, CStr(_List(Index).Name), Font, Square, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        Next

    End Sub

End Class
