' Supplies a property-grid drop-down of manufacturer names, backed by one shared list of
' Manufacturer entries. Each entry is shown by its AvoManufacturer name when that is non-empty,
' otherwise by its EstaManufacturer name. AddManufacturer fills the list, and GetManufacturerItem
' turns a chosen name back into its entry.
Option Strict On
Imports System.ComponentModel

Public Class ManufacturerList : Inherits StringConverter

    ''' <summary>
    ''' Shared by every instance. The first constructor creates it, and later instances reuse it
    ''' with its existing entries.
    ''' </summary>
    Public Shared Manufacturers As List(Of Manufacturer)

    Public Sub New()
        If Manufacturers Is Nothing Then Manufacturers = New List(Of Manufacturer)
    End Sub

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' False lets the user type a name that is not in the drop-down.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Entries with an AvoManufacturer add that name and the rest add their EstaManufacturer name,
    ''' then the list is sorted. For example, Avo "B" plus Esta-only "A" gives "B","A", which sorts
    ''' to "A","B". Duplicate names are kept.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Dim MfrList As List(Of String) = New List(Of String)
        ' Add Weltezo ones first
        Manufacturers.Where(Function(w) Not String.IsNullOrEmpty(w.AvoManufacturer)).ToList().ForEach(Sub(x As Manufacturer) MfrList.Add(x.AvoManufacturer))
        ' add the ESTA only ones
        Manufacturers.Where(Function(w) String.IsNullOrEmpty(w.AvoManufacturer)).ToList().ForEach(Sub(x As Manufacturer) MfrList.Add(x.EstaManufacturer))
        ' Sort the list
        MfrList.Sort()
        ' Return the manufacturer list
        Return New TypeConverter.StandardValuesCollection(MfrList)
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As String
        Get
            ' Uses the same display rule, but indexes the unsorted shared list, so positions
            ' differ from the drop-down order.
            If Not String.IsNullOrEmpty(Manufacturers(Index).AvoManufacturer) Then
                Return Manufacturers(Index).AvoManufacturer
            Else : Return Manufacturers(Index).EstaManufacturer
            End If
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Manufacturers.Count
        End Get
    End Property


    Public Sub AddManufacturer(ByVal estaId As Integer,
                               ByVal estaManufacturer As String,
                               ByVal avoManufacturer As String,
                               ByVal shortName As String)
        Dim newM As New Manufacturer()

        newM.EstaId = estaId
        newM.EstaManufacturer = estaManufacturer
        newM.AvoManufacturer = avoManufacturer
        newM.ShortName = shortName

        Manufacturers.Add(newM)
    End Sub

    ''' <summary>
    ''' Returns the first entry whose AvoManufacturer equals Name. Failing that, it returns the
    ''' first entry whose EstaManufacturer equals Name, and otherwise Nothing.
    ''' </summary>
    Public Function GetManufacturerItem(ByVal Name As String) As Manufacturer
        ' Try Weltezo
        Dim GDDItem = Manufacturers.FirstOrDefault(Function(w) w.AvoManufacturer = Name)
        ' Try ESTA
        If GDDItem Is Nothing Then GDDItem = Manufacturers.FirstOrDefault(Function(w) w.EstaManufacturer = Name)
        Return GDDItem
    End Function
End Class
