' Binds Windows Forms DataGrid controls to personality data: an attribute list, an attribute's
' functions, a mode's channel assignment, a mode's cells, and per-attribute preset values such as
' locate or power-on. Each public loader clears the grid's binding, rebinds it to a list, and then
' installs a DataGridTableStyle whose MappingName is the Name of that list's type, which is how
' the grid chooses the style. LocateDisplay and the ChannelDisplay row classes wrap model objects
' so that grid columns can bind to their properties by name, and edits write straight through to
' the model. Three custom column styles support this: a combo column filled from a property's
' TypeConverter standard values, a text column whose edit text can differ from its display text,
' and an icon column drawn from an image list.
Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports Weltezo.Personality.Builder.Helpers

Imports Weltezo
Imports Weltezo.Personality
Imports Weltezo.Personality.Converters


Module InfoDisplay
	''' <summary>
	''' Selects which of an attribute's five preset slots a LocateDisplay reads and writes. Each
	''' slot is a function id paired with a value, and Locate is also the Case Else fallback in
	''' every Select Case below.
	''' </summary>
	Public Enum LocateShow
		PowerOn
		Locate
		Highlight
		Lowlight
		Clear
	End Enum
	
	''' <summary>
	''' Adapts one Attribute and a fixed LocateShow kind into a grid row. Every setter writes
	''' directly into the wrapped attribute, so there is no separate save step, and two
	''' LocateDisplay objects for the same attribute and kind see each other's edits.
	''' </summary>
	Public Class LocateDisplay
		Sub New(ByRef Attribute As Weltezo.Personality.Attribute, LocateType As InfoDisplay.LocateShow)
			_Attribute = Attribute
			_LocateType = LocateType
		End Sub
		
		Private _Attribute As Weltezo.Personality.Attribute
		Public ReadOnly Property Attribute As Weltezo.Personality.Attribute
			Get
				Return _Attribute
			End Get
		End Property
		
		
		Private _LocateType As InfoDisplay.LocateShow
		Public ReadOnly Property LocateType As InfoDisplay.LocateShow
			Get
				Return _LocateType
			End Get
		End Property
		
		Public Property AttributeName As String
			Get
				Return _Attribute.Name
			End Get
			Set (value As String)
				_Attribute.Name = value
			End Set
		End Property
		
		''' <summary>
		''' Routes to the function id member for the chosen kind. A value of -1 means "no function",
		''' and every property below tests for it.
		''' </summary>
		Public Property LocateFunctionID As Integer
			Get
				Select Case _LocateType
					Case LocateShow.Clear : Return _Attribute.Clear
					Case LocateShow.Highlight : Return _Attribute.Highlight
					Case LocateShow.Lowlight : Return _Attribute.Lowlight
					Case LocateShow.PowerOn : Return _Attribute.PowerOn
					Case Else : Return _Attribute.Locate
				End Select
			End Get
			Set (value As Integer)
				Select Case _LocateType
					Case LocateShow.Clear : _Attribute.Clear = value
					Case LocateShow.Highlight : _Attribute.Highlight = value
					Case LocateShow.Lowlight : _Attribute.Lowlight = value
					Case LocateShow.PowerOn : _Attribute.PowerOn = value
					Case Else : _Attribute.Locate = value
				End Select
			End Set
		End Property
		
		''' <summary>
		''' Exposes the slot's function by name. The converter turns the Function column into a
		''' drop-down, and the getter returns an empty string for id -1 or "Error" when
		''' LookupFunction finds no function with that id.
		''' </summary>
		<System.ComponentModel.TypeConverterAttribute(GetType(InfoDisplay.LocateDisplay.AttributeFunctionConverter))> _
		Public Property LocateFunction As String
			Get
				If LocateFunctionID = -1 Then Return String.Empty
				Dim Func As [Function] = _Attribute.LookupFunction(LocateFunctionID)
				If (Not Func Is Nothing) Then
					Return Func.Name
				Else
					Return "Error"
				End If
			End Get
			Set (value As String)
				' Empty text and "None" (case-insensitive) both clear the id and the value to -1.
				' "None" is always the first drop-down entry, so choosing it takes this branch.
				If String.IsNullOrEmpty(value) OrElse String.Compare(value, "None", True) = 0 Then
					LocateFunctionID = -1
					If LocateFunctionID = -1 Then LocateValue = -1
				Else
					' An unknown name leaves both id and value unchanged. A known name always sets
					' the id, but only a function whose display type is FunctionName resets the
					' value to -1. For any other function the previous value is kept, even if it
					' came from the old function's range.
					Dim Func As [Function] = _Attribute.Functions.ItemByName(value, True)
					If Not Func Is Nothing Then
						LocateFunctionID = Func.Id
						If Func.Display.Type = DisplayTextFormat.FunctionName Then LocateValue = -1
					End If
				End If
			End Set
		End Property
		
		''' <summary>
		''' Both overrides return True, so DataGridComboColumn shows these values as a DropDownList
		''' and rejects typed text. The list is rebuilt on every edit from the row that the column
		''' passes in as context.Instance.
		''' </summary>
		Public Class AttributeFunctionConverter
		Inherits StringConverter
		'## This is only used as a drop down list, so don't declare it as a GUI control
			
			Public Overrides Function GetStandardValuesSupported( ByVal context As ITypeDescriptorContext ) As Boolean
				Return True
			End Function
			
			
			Public Overrides Function GetStandardValuesExclusive( ByVal context As ITypeDescriptorContext ) As Boolean
				Return True
			End Function
			
			
			Public Overrides Function GetStandardValues( ByVal context As ITypeDescriptorContext ) As TypeConverter.StandardValuesCollection
				Dim Functions as New List(Of String)
				Functions.Add("None")
				If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
					' context.Instance is typed Object, so .Attribute is late-bound and resolved
					' at run time. Any row object with an Attribute property works here, and
					' DataGridComboColumn supplies the LocateDisplay row.
					Dim Attrib As Weltezo.Personality.Attribute = context.Instance.Attribute
					If Not Attrib Is Nothing Then
						For Each Func As [Function] In Attrib.Functions
							Functions.Add( Func.Name )
						Next
					End If
				End If
'## Return the collection
				Return new TypeConverter.StandardValuesCollection(Functions)
			End Function
		End Class
		
		''' <summary>
		''' Routes to the value member for the chosen kind. The value is -1 when unset, and it is
		''' read by Percentage and DMXValue and written by their setters.
		''' </summary>
		Public Property LocateValue As Integer
			Get
				Select Case _LocateType
					Case LocateShow.Clear : Return _Attribute.ClearAt
					Case LocateShow.Highlight : Return _Attribute.HighlightAt
					Case LocateShow.Lowlight : Return _Attribute.LowlightAt
					Case LocateShow.PowerOn : Return _Attribute.PowerOnAt
					Case Else : Return _Attribute.LocateAt
				End Select
			End Get
			Set (value As Integer)
				Select Case _LocateType
					Case LocateShow.Clear : _Attribute.ClearAt = value
					Case LocateShow.Highlight : _Attribute.HighlightAt = value
					Case LocateShow.Lowlight : _Attribute.LowlightAt = value
					Case LocateShow.PowerOn : _Attribute.PowerOnAt = value
					Case Else : _Attribute.LocateAt = value
				End Select
			End Set
		End Property
		
		''' <summary>
		''' Returns an empty string only when both the value and the id are -1. With a known
		''' function, DisplayFormatConverter formats the value by that function's Display settings;
		''' otherwise the raw number is shown.
		''' </summary>
		Public Property Percentage As String
			Get
				If LocateValue = -1 AndAlso LocateFunctionID = -1 Then Return String.Empty
				Dim Func As [Function] = _Attribute.LookupFunction(LocateFunctionID)
				Dim Conv As New DisplayFormatConverter()
				If (Not Func Is Nothing) Then
					Return Conv.GetDisplayValue(Func.Display, LocateValue)
				Else
					Return LocateValue.ToString()
				End If
			End Get
			Set (value As String)
				' Takes the first signed integer anywhere in the text, so "45 %" gives 45 and "-3"
				' gives -3. Text with no digits, or digits too large for Integer.TryParse, leaves
				' the value unchanged.
				Dim IntValue As Integer = -1
				Dim RE As Regex = New Regex( "-?\d+")
				Dim M As Match = RE.Match(value)
				If M.Success AndAlso Integer.TryParse( M.Value, IntValue ) Then
					LocateValue = IntValue
				End If
			End Set
		End Property
		
		''' <summary>
		''' Shows the slot as a DMX level. FindDMX maps the function and value to a DMX number, and
		''' ResolutionConverter.MakeString formats it for the function's Parent. The result is empty
		''' for id -1 and "Error" for an unknown id.
		''' </summary>
		Public Property DMXValue As String
			Get
				If LocateFunctionID = -1 Then Return String.Empty
				Dim Func As [Function] = _Attribute.LookupFunction(LocateFunctionID)
				If (Not Func Is Nothing) Then
					Return ResolutionConverter.MakeString( Func.Parent, PersonalityHelper.FindDMX(Func, LocateValue, False))
				Else
					Return "Error"
				End If
			End Get
			Set (value As String)
				If String.IsNullOrEmpty(value) OrElse String.Compare(value, "None", True) = 0 Then
					LocateFunctionID = -1
					If LocateFunctionID = -1 Then LocateValue = -1
				Else
					' Parses the text with the attribute's resolution and uses ItemByDmx to pick
					' the function, so typing a DMX level can switch the function as well as the
					' value. If no function is returned, nothing changes.
					Dim dmx As Integer = ResolutionConverter.ParseString(_Attribute, value)
					Dim Func As [Function] = _Attribute.Functions.ItemByDmx(dmx)
					If Not Func Is Nothing Then
						LocateFunctionID = Func.Id
						If Func.Display.Type = DisplayTextFormat.FunctionName Then
							LocateValue = -1
						ElseIf Func.DMXStart = Func.DMXEnd Then
							LocateValue = 0
						Else
							' Interpolates linearly in Double to avoid integer division. With
							' DMXStart 10, DMXEnd 20, RangeStart 0, RangeEnd 100 and dmx 15, the
							' result is 0 + 5/10*100 = 50. CInt rounds halves to even, so 12.5
							' becomes 12.
							LocateValue = CInt( Func.RangeStart + CDbl(dmx - Func.DMXStart) / CDbl(Func.DMXEnd - Func.DMXStart) * (Func.RangeEnd - Func.RangeStart) )
						End If
					End If
				End If
			End Set
		End Property
		
	End Class
	
	''' <summary>
	''' Builds the rows for a mode's channel assignment grid. Attribute rows and cell rows share the
	''' IChannelDisplay property names, so one table style's MappingNames bind to either kind.
	''' </summary>
	Public Class ChannelDisplay
		''' <summary>
		''' When a List(Of IChannelDisplay) is bound, the grid takes its property descriptors from
		''' this interface. That is why the TypeConverter on Resolution is declared here, where
		''' DataGridComboColumn reads it.
		''' </summary>
		Private Interface IChannelDisplay
			ReadOnly Property IconName As String
			ReadOnly Property Name As String
			<TypeConverter(GetType(ResolutionToStringConverter))> _
			Property Resolution As Object
			Property ChannelOffset As String
		End Interface
		
		''' <summary>
		''' Row for a master attribute of a celled mode. Reads and writes pass straight to the
		''' ModeAttribute.
		''' </summary>
		Private Class AttributeChannelDisplay
		Implements IChannelDisplay
			Public Sub New(attribute As ModeAttribute)
				_Attribute = attribute
			End Sub
			
			Dim _Attribute As ModeAttribute = Nothing
			
			Public Property ChannelOffset As String Implements IChannelDisplay.ChannelOffset
				Get
					Return _Attribute.ChannelOffset
				End Get
				Set (value As String)
					_Attribute.ChannelOffset = value
				End Set
			End Property
			
			''' <summary>
			''' Supplies the root attribute's group as the image key, and
			''' AttributeList_GetImageIndex looks that key up through the IconName column.
			''' </summary>
			Public ReadOnly Property IconName As String Implements IChannelDisplay.IconName
				Get
					Return _Attribute.RootAttribute.Group
				End Get
			End Property
			
			Public ReadOnly Property Name As String Implements IChannelDisplay.Name
				Get
					Return _Attribute.Name
				End Get
			End Property
			
			Private ReadOnly _ResolutionConverter As New ResolutionToStringConverter
			
			''' <summary>
			''' Returns the resolution as text so the combo can display it. The setter applies CInt
			''' to whatever the combo commits and casts the result to ResolutionValues, so the
			''' committed value must be numeric or an enum.
			''' </summary>
			Public Property Resolution As Object Implements IChannelDisplay.Resolution
				Get
   				  Return _ResolutionConverter.ConvertToString( _Attribute.Resolution )
				End Get
				Set (value As Object)
   				  _Attribute.Resolution = CType( CInt(value), ResolutionValues )
				End Set
			End Property
		End Class
		
		''' <summary>
		''' Row for a mode cell. It shows the cell's channel span instead of a resolution.
		''' </summary>
		Private Class CellChannelDisplay
		Implements IChannelDisplay
			Public Sub New(cell As ModeCell)
				_Cell = cell
			End Sub
			
			Dim _Cell As ModeCell = Nothing
			
			Public Property ChannelOffset As String Implements IChannelDisplay.ChannelOffset
				
				Get
					' Starts with the cell's own offset and appends an absolute offset for each
					' other channel offset used by the linked mode, in ascending order. With cell
					' offset 10 and used offsets {1,3,5}, the result is "10,12,14". Offset 1 is
					' skipped because it maps back to the cell's own channel, since 10+1-1 is 10.
					Dim ModeLinksString As String = _Cell.ChannelOffset.ToString()
					If _Cell.ModeLink IsNot Nothing Then
						Dim Modes As New HashSet( Of Integer )
						_Cell.ModeLink.GetUsedChannelOffsets(Modes, False)
						Dim sortedModes As New List( Of Integer )(Modes)
						sortedModes.Sort()
						For Each ModeOffset As Integer In sortedModes
							If ModeOffset <> 1 Then ModeLinksString += String.Format(",{0}", _Cell.ChannelOffset + ModeOffset - 1)
						Next
					End If
					Return ModeLinksString
				End Get
				Set (value As String)
					' Uses only the first run of digits, so "12,14" sets 12 and "-5" sets 5
					' because the pattern has no sign. Text without digits leaves the offset
					' unchanged.
					Dim Offset As Integer = 1
					Dim RE As Regex = New Regex( "\d+")
					Dim M As Match = RE.Match(value)
					If M.Success AndAlso Integer.TryParse( M.Value, Offset ) Then
						_Cell.ChannelOffset = Offset
					End If
				End Set
			End Property
			
			
			''' <summary>
			''' The fixed key "Cell" is looked up in the image list. A missing key gives -1, which
			''' the icon column clamps to image 0.
			''' </summary>
			Public ReadOnly Property IconName As String Implements IChannelDisplay.IconName
				Get
					Return "Cell"
				End Get
			End Property
			
			Public ReadOnly Property Name As String Implements IChannelDisplay.Name
				Get
					Return _Cell.Name
				End Get
			End Property
			
			''' <summary>
			''' The grid binds interface descriptors, which do not carry this attribute.
			''' DataGridComboColumn.Edit looks up the concrete type's property to find it, so cell
			''' rows are never edited in this column, and the empty setter is never reached from the
			''' grid.
			''' </summary>
			<[ReadOnly](True)> _
			Public Property Resolution As Object Implements IChannelDisplay.Resolution
				Get
   				  Return String.Format("{0} DMX ({1})", _Cell.Channels, _Cell.ModeName)
				End Get
				Set (value As Object)
				
				End Set
			End Property
		End Class
		''' <summary>
		''' Always unbinds first so the old rows and style are dropped. With a Mode, GetChannelList
		''' may still return Nothing, leaving the grid empty but captioned; with no Mode, the
		''' caption is cleared.
		''' </summary>
		Public Shared Sub LoadChannelAssignment(Grid as DataGrid, Mode As Weltezo.Personality.Mode, ShowCompatibilityAttributes As Boolean)
			Grid.SetDataBinding( Nothing, String.Empty )
			If Not Mode Is Nothing Then
				Grid.SetDataBinding( GetChannelList(Mode, ShowCompatibilityAttributes), String.Empty )
				Grid.CaptionText = "Mode: " & Mode.Name
				ChannelsGrdStyle(Grid)
			Else
				Grid.CaptionText = String.Empty
			End If
		End Sub
		
		''' <summary>
		''' Mode must not be Nothing because it is dereferenced at once. The type of the returned
		''' list decides which style ChannelsGrdStyle applies, and an empty result returns Nothing
		''' instead of an empty list.
		''' </summary>
		Public Shared Function GetChannelList(ByRef Mode As Weltezo.Personality.Mode, ShowCompatibilityAttributes as Boolean) As System.Collections.IEnumerable
			Dim Output As System.Collections.ICollection = Nothing
			' When compatibility attributes are hidden on a celled mode, the CellMaster attributes
			' and the cells are merged into one list.
			If Not ShowCompatibilityAttributes AndAlso Mode.HasCells Then
				Dim ChannelList As New List(Of IChannelDisplay)()
				For Each modeAttrib as ModeAttribute In Mode.CellMaster
					ChannelList.Add( new AttributeChannelDisplay(modeAttrib) )
				Next
				For Each modeCellItem as ModeCell In Mode.Cells
					ChannelList.Add( new CellChannelDisplay(modeCellItem) )
				Next
				' Sorts on the offset text using the project's helper StringComparer, not
				' System.StringComparer. Cell rows compare on their whole text, such as
				' "10,12,14".
				ChannelList.Sort( Function (ByVal a As IChannelDisplay, ByVal b As IChannelDisplay) Weltezo.Personality.Builder.Helpers.StringComparer.Instance.Compare(a.ChannelOffset, b.ChannelOffset) )
				Output = ChannelList
			Else
				' Otherwise shows all mode attributes ordered by GetAttributeSortIndex, where a
				' negative difference puts a before b.
				Output = New SortableBindingListWrapper(Of Weltezo.Personality.ModeAttribute)( _
					Mode.Attributes, _
					Comparer(Of ModeAttribute).Create(Function (ByVal a As ModeAttribute, ByVal b As ModeAttribute) a.GetAttributeSortIndex() - b.GetAttributeSortIndex()))
			End If
			If Output Is Nothing OrElse Output.Count = 0 Then
				Return Nothing
			Else
				Return Output
			End If
		End Function
		
		''' <summary>
		''' Cell rows display text such as "10,12,14", but the editor is given only "10". This
		''' matches the cell setter, which keeps just the first number.
		''' </summary>
		Private Shared Function ChannelOffset_GetEditText(ByRef listItem As Object, ByRef propertyValue As Object) As String
			If TypeOf listItem Is CellChannelDisplay Then
				Return CStr(propertyValue).Split(","c)(0)
			Else
				Return CStr(propertyValue)
			End If
		End Function

		
		''' <summary>
		''' Used by the non-Extras style, whose rows are ModeAttribute objects; the cast fails for
		''' any other row type. It returns -1 when the group key is missing.
		''' </summary>
		Private Shared Function ModeAttribute_GetImageIndex(ByRef listItem As Object, ByRef propertyValue As Object) As Integer
			'## Get the Attribute Group
			Return Personality_Builder.PersWiz.FixtureImages.Images.IndexOfKey( CType(listItem, ModeAttribute).RootAttribute.Group )
		End Function

		''' <summary>
		''' MappingName must equal the bound list type's Name for the grid to use this style. Extras
		''' selects the icon source for IChannelDisplay rows, using the IconName value as the key;
		''' without Extras, the column binds "ID" and the delegate reads the row's group itself.
		''' </summary>
		Private Shared Function GetBasicStyle(MappingName As String, Optional Extras As Boolean = False) As DataGridTableStyle
			Dim GridStyle As DataGridTableStyle = New DataGridTableStyle()
			GridStyle.MappingName = MappingName
			GridStyle.AlternatingBackColor = Color.LightCyan

'## Icon Only Column
			Dim IconCol As DataGridIconOnlyColumn = Nothing
			If Extras Then
				IconCol = New DataGridIconOnlyColumn( Personality_Builder.PersWiz.FixtureImages, AddressOf InfoDisplay.AttributeList_GetImageIndex )
				IconCol.MappingName = "IconName"
			
			Else
				IconCol = New DataGridIconOnlyColumn( Personality_Builder.PersWiz.FixtureImages, AddressOf ModeAttribute_GetImageIndex )
				IconCol.MappingName = "ID"
			End If
			GridStyle.GridColumnStyles.Add(IconCol)
			
			Dim col As DataGridTextBoxColumn = new DataGridTextBoxColumn()
			col.MappingName = "Name"
			col.HeaderText = "Name"
			col.ReadOnly = True
			col.Width = 100
			GridStyle.GridColumnStyles.Add(col)
			
			' Resolution is edited through a drop-down of the converter's standard values. Rows
			' whose property is read-only fall back to plain text editing.
			col = New DataGridComboColumn()
			col.MappingName = "Resolution"
			col.HeaderText = "Resolution"
			col.Width = 100
			GridStyle.GridColumnStyles.Add(col)
			
			' The offset column swaps in ChannelOffset_GetEditText's text only while a cell is
			' being edited.
			col = New DataGridAltTextBoxColumn( AddressOf ChannelOffset_GetEditText )
			col.MappingName = "ChannelOffset"
			col.HeaderText = "Channel Offset"
			col.Width = 100
			GridStyle.GridColumnStyles.Add(col)
			
			Return GridStyle
		End Function
		
		''' <summary>
		''' Both styles are added, and the grid picks one by the bound list's type Name. These are
		''' "SortableBindingListWrapper`1" and "List`1", because generic type Names omit their type
		''' arguments.
		''' </summary>
		Private Shared Sub ChannelsGrdStyle(Grid As DataGrid)
			Grid.TableStyles.Clear()
			Grid.TableStyles.Add(GetBasicStyle(GetType(SortableBindingListWrapper(Of ModeAttribute)).Name))
			Grid.TableStyles.Add(GetBasicStyle(GetType(List(Of IChannelDisplay)).Name, True))
		End Sub
	End Class
	
	''' <summary>
	''' A text column that lets a delegate replace the text placed in the edit box. Painting is
	''' inherited, so the grid still displays the full value when a cell is not being edited.
	''' </summary>
	Public Class DataGridAltTextBoxColumn
	Inherits DataGridTextBoxColumn
		
		Sub New(Func As EditTextFunc, Optional ByRef prop As System.ComponentModel.PropertyDescriptor = Nothing)
			MyBase.New(prop)
			_Func = Func
		End Sub
		
		Private _Func As EditTextFunc = Nothing
		Public Delegate Function EditTextFunc(ByRef listItem As Object, ByRef propertyValue As Object) As String
		
		Protected Overrides Sub Edit(source As CurrencyManager, rowNum As Integer, bounds As Rectangle, [readOnly] As Boolean, displayText As String, cellIsVisible As Boolean)
			If Not _Func Is Nothing Then
				' The delegate receives the row and the bound property's current value. With no
				' delegate, the grid's own displayText is used.
				displayText = _Func( source.Current, PropertyDescriptor.GetValue( source.Current ) )
			End If
			MyBase.Edit(source, rowNum, bounds, [readOnly], displayText, cellIsVisible)
		End Sub
	End Class
	
	''' <summary>
	''' A text column that overlays a hidden ComboBox while editing, whenever the bound property's
	''' TypeConverter offers standard values. Otherwise it edits as a plain text box.
	''' </summary>
	Public Class DataGridComboColumn
	Inherits DataGridTextBoxColumn
'## This is only used as a drop down list, so don't declare it as a GUI control
		
		Private WithEvents _Combo As New ComboBox
		
		Sub New( Optional ByRef prop As PropertyDescriptor = Nothing )
			MyBase.New(prop)
			_Combo.Visible = False
			_Combo.AutoCompleteMode = AutoCompleteMode.Append
			_Combo.AutoCompleteSource = AutoCompleteSource.ListItems
		End Sub
		
		''' <summary>
		''' A minimal context that carries the row and the property so a converter's
		''' GetStandardValues can inspect the row. Container and services are Nothing, and the
		''' change notifications do nothing.
		''' </summary>
		Private Class TypeDescriptorContext
		Implements ITypeDescriptorContext
			Public Sub New(ByRef Instance As Object, ByRef [Property] As PropertyDescriptor)
				_Instance = Instance
				_Property = [Property]
			End Sub
			
			Dim _Instance As Object
			Dim _Property As PropertyDescriptor
			
			Public ReadOnly Property Container As System.ComponentModel.IContainer Implements ITypeDescriptorContext.Container
				Get
					Return Nothing
				End Get
			End Property
			
			Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
				Get
					Return _Instance
				End Get
			End Property
			
			Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
				
			End Sub
			
			Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
				Return True
			End Function
			
			Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
				Get
					Return _Property
				End Get
			End Property
			
			Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
				Return Nothing
			End Function
		End Class

		Private Sub Combo_ItemSelected( sender As Object, e As EventArgs ) Handles _Combo.SelectionChangeCommitted
			' Writes as soon as the user commits a selection, to the row saved in Tag, converting
			' the text back through the same converter. For a StringConverter the text passes
			' through unchanged.
			PropertyDescriptor.SetValue( _Combo.Tag, PropertyDescriptor.Converter.ConvertFromString(_Combo.Text) )
		End Sub
		
		Protected Overrides Function GetMinimumHeight() As Integer
			Return _Combo.PreferredHeight
		End Function
		
		Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
			Return _Combo.PreferredHeight
		End Function
		
		Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
			Return _Combo.PreferredSize
		End Function
		
		Protected Overrides Sub Edit( ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean )
			' Read-only is taken from the grid's flag, the bound descriptor, or the concrete row
			' type's property. The last one catches ReadOnly declared on a class when the grid
			' binds interface descriptors, as CellChannelDisplay does.
			Dim OrigProp As PropertyDescriptor = TypeDescriptor.GetProperties(source.Current.GetType()).Item(Me.PropertyDescriptor.Name)
			[readOnly] = [readOnly] OrElse PropertyDescriptor.IsReadOnly OrElse (Not OrigProp Is Nothing AndAlso OrigProp.IsReadOnly)
			If Not [readOnly] Then
				If Not PropertyDescriptor.Converter Is Nothing AndAlso PropertyDescriptor.Converter.GetStandardValuesSupported() Then
					If PropertyDescriptor.Converter.GetStandardValuesExclusive() Then
						' Exclusive standard values give a DropDownList, where text can only come
						' from the list.
						_Combo.DropDownStyle = ComboBoxStyle.DropDownList
					Else
						_Combo.DropDownStyle = ComboBoxStyle.DropDown
					End If
					
					' The items are rebuilt for each edit because the values can depend on the
					' row, for example each attribute's own functions.
					_Combo.Items.Clear()
					For Each o As Object In PropertyDescriptor.Converter.GetStandardValues( New TypeDescriptorContext( source.Current, PropertyDescriptor ) )
						_Combo.Items.Add( PropertyDescriptor.Converter.ConvertToString( o ) )
					Next
					' The combo is used only when there is at least one value. Otherwise control
					' falls through to the base text editor.
					If _Combo.Items.Count > 0 Then
						_Combo.Bounds = bounds
						' The combo is parented to the grid so that the cell bounds, which are
						' grid coordinates, place it over the cell. Tag keeps the row for
						' Combo_ItemSelected.
						_Combo.Parent = DataGridTableStyle.DataGrid
						_Combo.Text = PropertyDescriptor.Converter.ConvertToString( PropertyDescriptor.GetValue( source.Current ) )
						_Combo.Tag = source.Current
						_Combo.Visible = true
						_Combo.Focus()
						Exit Sub
					End If
				End If
			End If
			MyBase.Edit( source, rowNum, bounds, [readOnly], displayText, cellIsVisible )
		End Sub
		
		''' <summary>
		''' Hides the overlay and returns focus to the grid. A selection already committed through
		''' Combo_ItemSelected has been written and is not undone.
		''' </summary>
		Protected Overrides Sub Abort(rowNum As Integer)
			_Combo.Visible = False
			DataGridTableStyle.DataGrid.Focus()
			MyBase.Abort( rowNum )
		End Sub
		
		''' <summary>
		''' Hides the overlay before the base class commits any text-box edit.
		''' </summary>
		Protected Overrides Function Commit(source As CurrencyManager, rowNum As Integer) As Boolean
			_Combo.Visible = False
			DataGridTableStyle.DataGrid.Focus()
			Return MyBase.Commit( source, rowNum )
		End Function
	End Class
	
	''' <summary>
	''' A display-only column that draws one image per row. Edit, Abort and Commit do nothing, and
	''' the width of 18 leaves a margin around the 16-pixel image.
	''' </summary>
	Public Class DataGridIconOnlyColumn
	Inherits DataGridColumnStyle
		
		Private _ImageList As ImageList
		Private _Func As ImageListIndexFunc
		
		Public Sub New(ByRef ImageList As ImageList, ByRef Func As ImageListIndexFunc)
			MyBase.New()
			Me._ImageList = ImageList
			Me._Func = Func
			Me.Width = 18
			Me.ReadOnly = True
		End Sub
		
		Public Delegate Function ImageListIndexFunc(ByRef listItem As Object, ByRef propertyValue As Object) As Integer
		
		Protected Overrides Sub Abort(rowNum As Integer)
		
		End Sub
		
		Protected Overrides Function Commit(dataSource As CurrencyManager, rowNum As Integer) As Boolean
		
			Return True
		End Function
		
		Protected Overrides Sub Edit(source As CurrencyManager, rowNum As Integer, bounds As Rectangle, [readOnly] As Boolean, displayText As String, cellIsVisible As Boolean)
		
		End Sub
		
		Protected Overrides Function GetMinimumHeight() As Integer
			Return 16
		End Function
		
		Protected Overrides Function GetPreferredHeight(g As Graphics, value As Object) As Integer
			Return 16
		End Function
		
		Protected Overrides Function GetPreferredSize(g As Graphics, value As Object) As System.Drawing.Size
			Return New Size( 16, 16 )
		End Function
		
		''' <summary>
		''' Holds the background brushes for even and odd rows: row 0 uses BackColor and row 1 uses
		''' AlternatingBackColor. They are created lazily on the first paint, once the table style
		''' is attached.
		''' </summary>
		Private _BackBrushes(1) As Brush
		
		Protected Overrides Sub Paint(g As Graphics, bounds As Rectangle, source As CurrencyManager, rowNum As Integer)
			Me.Paint(g, bounds, source, rowNum, False)
		End Sub
		
		''' <summary>
		''' Caches one image per row object. The image is computed on first paint only, so a later
		''' change to the row's group is not redrawn, and entries disappear when their row object is
		''' collected.
		''' </summary>
		Private _ImageLookup As New ConditionalWeakTable( Of Object, Image )
		
		Protected Overrides Sub Paint(g As Graphics, bounds As Rectangle, source As CurrencyManager, rowNum As Integer, alignToRight As Boolean)
			If _BackBrushes(0) Is Nothing Then
				_BackBrushes(0) = New SolidBrush(Me.DataGridTableStyle.BackColor)
				_BackBrushes(1) = New SolidBrush(Me.DataGridTableStyle.AlternatingBackColor)
			End If
			g.FillRectangle(Me._BackBrushes( (rowNum Mod 2) ), bounds)
			
			Dim dataObject As Object = source.List.Item(rowNum)
			If Not dataObject Is Nothing Then
				' The delegate's index is clamped to 0, so a missing key (-1) draws the first
				' image in the list.
				Dim img as Image = _ImageLookup.GetValue( dataObject, Function (ByVal o As Object) Me._ImageList.Images.Item( Math.Max( Me._Func( dataObject, Me.PropertyDescriptor.GetValue(dataObject) ), 0 ) ) )
				g.DrawImage( img, bounds.Left, bounds.Top)
			End If
			
		End Sub
		
	End Class
	
	''' <summary>
	''' The caption is set even when the attribute has no functions. In that case the grid stays
	''' unbound and no style is installed.
	''' </summary>
	Public Sub LoadDMXValues(Grid As DataGrid, Attribute As Weltezo.Personality.Attribute)
		Grid.SetDataBinding(nothing, String.Empty)
		If Not Attribute Is Nothing Then
			Grid.CaptionText = Attribute.Name & " Functions"
			If Attribute.Functions.Count > 0 Then
				Grid.SetDataBinding(new SortableBindingListWrapper(Of [Function])(Attribute.Functions, Nothing), String.Empty)
				DMXValuesGrdStyle(Grid)
			End If
		Else
			Grid.CaptionText = String.Empty
		End If
	End Sub
	
	''' <summary>
	''' Unlike the other loaders, a Nothing fixture leaves the caption as it was.
	''' </summary>
	Public Sub DisplayAttributeList(Grid As DataGrid, Fixture As Weltezo.Personality.Fixture)
		Grid.SetDataBinding(NothinG, String.Empty)
		If Not Fixture Is Nothing Then
			Grid.CaptionText = "Attributes"
			Grid.SetDataBinding(new SortableBindingListWrapper(Of Weltezo.Personality.Attribute)( Fixture.Attributes, Nothing ), String.Empty)
			AttributeListGrdStyle(Grid)
		End If
	End Sub

	
	Public Sub LoadChannelAssignment(Grid as DataGrid, Mode As Weltezo.Personality.Mode, ShowCompatibilityAttributes As Boolean)
		ChannelDisplay.LoadChannelAssignment(Grid, Mode, ShowCompatibilityAttributes)
	End Sub
	
	''' <summary>
	''' Binds the mode's cells and installs the cell style. With no Mode, the grid is emptied and
	''' the caption cleared.
	''' </summary>
	Public Sub LoadCellList(Grid as DataGrid, Mode As Weltezo.Personality.Mode)
		Grid.SetDataBinding( Nothing, String.Empty )
		If Not Mode Is Nothing Then
			Grid.SetDataBinding( New SortableBindingListWrapper(Of ModeCell)(Mode.Cells, Nothing), String.Empty )
			Grid.CaptionText = "Cells for Mode: " & Mode.Name
			CellsGrdGrdStyle(Grid)
		Else
			Grid.CaptionText = String.Empty
		End If
	End Sub
	
	''' <summary>
	''' Builds one LocateDisplay per attribute, in list order, inside an ArrayList so the style's
	''' "ArrayList" mapping applies. With Nothing, the grid is not touched at all, and both the
	''' binding and the caption are kept.
	''' </summary>
	Public Sub LoadLocateValues(Grid As DataGrid, Attributes As BindingList(Of Weltezo.Personality.Attribute), Display As LocateShow)
		Dim LocateList As New ArrayList()
		If Not Attributes Is Nothing Then
			For Each Attrib As Weltezo.Personality.Attribute In Attributes
				LocateList.Add( New LocateDisplay(Attrib, Display) )
			Next
			Grid.SetDataBinding(LocateList, "")
			LocateGrdStyle(Grid, Display)
		End If
	End Sub
	
	''' <summary>
	''' Each kind gets its own alternating colour and caption. The Function column is a combo whose
	''' values come from AttributeFunctionConverter, with the LocateDisplay row passed as context.
	''' </summary>
	Private Sub LocateGrdStyle(ByVal Grid As DataGrid, ByVal Display As LocateShow)
		Dim LocateGridStyle As DataGridTableStyle = New DataGridTableStyle()
		LocateGridStyle.MappingName = GetType(ArrayList).Name
		
		Dim columnTextParameter As DataGridTextBoxColumn
		Select Case Display
			Case LocateShow.PowerOn
				LocateGridStyle.AlternatingBackColor = Color.LightSalmon
				Grid.CaptionText = "Power On Values"
			Case LocateShow.Locate
				LocateGridStyle.AlternatingBackColor = Color.PaleGreen
				Grid.CaptionText = "Locate Values"
			Case LocateShow.Highlight
				LocateGridStyle.AlternatingBackColor = Color.LightBlue
				Grid.CaptionText = "Highlight Values"
			Case LocateShow.Lowlight
				LocateGridStyle.AlternatingBackColor = Color.LightYellow
				Grid.CaptionText = "Lowlight Values"
			Case LocateShow.Clear
				LocateGridStyle.AlternatingBackColor = Color.LightGray
				Grid.CaptionText = "Clear Values"
		End Select
		
		'Attribute Name
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "AttributeName"
		columnTextParameter.HeaderText = "Attribute Name"
		columnTextParameter.Width = 100
		columnTextParameter.ReadOnly = True
		LocateGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Function
		columnTextParameter = New DataGridComboColumn()
		columnTextParameter.MappingName = "LocateFunction"
		columnTextParameter.HeaderText = "Function"
		columnTextParameter.Alignment = HorizontalAlignment.Left
		columnTextParameter.ReadOnly = False
		columnTextParameter.Width = 120
		LocateGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Percentage
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Percentage"
		columnTextParameter.HeaderText = "Percentage"
		columnTextParameter.Alignment = HorizontalAlignment.Center
		columnTextParameter.ReadOnly = False
		LocateGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'DMX Value
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "DMXValue"
		columnTextParameter.HeaderText = "DMX Value"
		columnTextParameter.Alignment = HorizontalAlignment.Center
		columnTextParameter.ReadOnly = False
		LocateGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		Grid.TableStyles.Clear()
		Grid.TableStyles.Add(LocateGridStyle)
	End Sub

	
	Private Sub CreateWheelTableStyle()
		Dim WheelsGridStyle As dataGridTableStyle = New dataGridTableStyle()
		' "BankMapping[]" is the Name of an array of a type named BankMapping, so the style
		' matches a grid bound to such an array.
		WheelsGridStyle.MappingName = "BankMapping[]"
		
		Dim columnTextParameter As DataGridTextBoxColumn = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "BankName"
		columnTextParameter.HeaderText = "Bank Name"
		WheelsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Wheel1"
		columnTextParameter.HeaderText = "Wheel 1"
		WheelsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Wheel2"
		columnTextParameter.HeaderText = "Wheel 2"
		WheelsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Wheel3"
		columnTextParameter.HeaderText = "Wheel 3"
		WheelsGridStyle.GridColumnStyles.Add(columnTextParameter)
	End Sub
	
	
	''' <summary>
	''' Every SortableBindingListWrapper(Of T) has the same type Name, so each style routine clears
	''' TableStyles before adding its own, which avoids two styles with one mapping name.
	''' </summary>
	Private Sub AttributeListGrdStyle(ByVal Grid As DataGrid)
		Dim AttributeGridStyle As DataGridTableStyle = New DataGridTableStyle()
		AttributeGridStyle.MappingName = GetType(SortableBindingListWrapper(Of Weltezo.Personality.Attribute)).Name
		AttributeGridStyle.AlternatingBackColor = Color.LightCyan
		AttributeGridStyle.RowHeadersVisible = False
		
		' The icon column gets the Group descriptor explicitly, so the delegate receives the group
		' text as propertyValue and uses it as the image key.
		Dim propDesc As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(Weltezo.Personality.Attribute))("Group")
		Dim columnIconParameter As DataGridIconOnlyColumn = NEW DataGridIconOnlyColumn( PersWiz.FixtureImages, AddressOf AttributeList_GetImageIndex)
		columnIconParameter.PropertyDescriptor = propDesc
		columnIconParameter.MappingName = "Group"
		
		AttributeGridStyle.GridColumnStyles.Add(columnIconParameter)
		
		propDesc = TypeDescriptor.GetProperties(GetType(Weltezo.Personality.Attribute))("Name")
		Dim columnTextParameter As DataGridTextBoxColumn = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Name"
		columnTextParameter.HeaderText = "Name"
		columnTextParameter.ReadOnly = True
		
		AttributeGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		propDesc = TypeDescriptor.GetProperties(GetType(Weltezo.Personality.Attribute))("MaxResolution")
		' Shows MaxResolution as a checkbox: Bits16 is checked and Bits8 is unchecked, and
		' AllowNull False removes the indeterminate third state.
		Dim ColumnResolutionParameter As DataGridBoolColumn = NEW DataGridBoolColumn(propDesc)
		ColumnResolutionParameter.TrueValue = ResolutionValues.Bits16
		ColumnResolutionParameter.FalseValue = ResolutionValues.Bits8
		ColumnResolutionParameter.AllowNull = False
		
		ColumnResolutionParameter.MappingName = "MaxResolution"
		ColumnResolutionParameter.HeaderText = "16 Bit"
		ColumnResolutionParameter.Width = 36
		AttributeGridStyle.GridColumnStyles.Add(ColumnResolutionParameter)
		
		Grid.TableStyles.Clear()
		Grid.TableStyles.Add(AttributeGridStyle)
	End Sub
	
	''' <summary>
	''' Uses the property value itself as the image key, which is the group for attribute rows or
	''' IconName for channel rows. It returns -1 when the key is missing.
	''' </summary>
	Private Function AttributeList_GetImageIndex( ByRef listItem As Object, ByRef propertyValue As Object) As Integer
		'## Get the Attribute Group
		Return PersWiz.FixtureImages.Images.IndexOfKey( CStr(propertyValue) )
	End Function

	Private Sub CellsGrdGrdStyle(ByVal Grid As DataGrid)
		Dim CellsGridStyle As DataGridTableStyle = New DataGridTableStyle()
		CellsGridStyle.MappingName = GetType(SortableBindingListWrapper(Of ModeCell)).Name
		CellsGridStyle.AlternatingBackColor = Color.LightCyan
		
		'Cell ID
		Dim columnTextParameter As DataGridTextBoxColumn = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "ID"
		columnTextParameter.HeaderText = "ID"
		CellsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Cell Name
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Name"
		columnTextParameter.HeaderText = "Name"
		CellsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Channel Offset
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "ChannelOffset"
		columnTextParameter.HeaderText = "Channel Offset"
		CellsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Mode Link
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "ModeLink"
		columnTextParameter.HeaderText = "Mode Link"
		columnTextParameter.ReadOnly = True
		columnTextParameter.Width = 60
		CellsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Position
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Position"
		columnTextParameter.HeaderText = "Position"
		columnTextParameter.Width = 50
		CellsGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'New Attribute Links
		If ModeCellPropertyFilter.ShowAdvancedProperties Then
			columnTextParameter = NEW DataGridTextBoxColumn
			columnTextParameter.MappingName = "AttributeLinksString"
			columnTextParameter.HeaderText = "Attribute Links"
			columnTextParameter.Width = 300
			CellsGridStyle.GridColumnStyles.Add(columnTextParameter)
		End If
		
		Grid.TableStyles.Clear()
		Grid.TableStyles.Add(CellsGridStyle)
	End Sub
	
	
	Private Sub DMXValuesGrdStyle(ByVal Grid As DataGrid)
		Dim DMXValuesGridStyle As DataGridTableStyle = New DataGridTableStyle()
		DMXValuesGridStyle.MappingName = GetType(SortableBindingListWrapper(Of [Function])).Name
		DMXValuesGridStyle.AlternatingBackColor = Color.LightCyan
		
		'ID
		Dim columnTextParameter As DataGridTextBoxColumn = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "ID"
		columnTextParameter.HeaderText = "ID"
		columnTextParameter.Width = 20
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Name
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Name"
		columnTextParameter.HeaderText = "Name"
		columnTextParameter.Width = 120
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'From DMX
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "DMXStartConverted"
		columnTextParameter.HeaderText = "Start At DMX"
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
	
		
		'To DMX
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "DMXEndConverted"
		columnTextParameter.HeaderText = "End At DMX"
		columnTextParameter.Width = 80
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Wheel Display Information
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "DisplayText"
		columnTextParameter.HeaderText = "Wheel Display"
		columnTextParameter.Width = 80
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'Range Display
		Dim Column As New DataGridComboColumn()
		Column.MappingName = "Display"
		Column.HeaderText = "Range Display"
		Column.Width = 120
		DMXValuesGridStyle.GridColumnStyles.Add(Column)
		
		'Range Start
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "RangeStart"
		columnTextParameter.HeaderText = "Start of Range"
		columnTextParameter.Width = 80
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
	
		
		'Range End
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "RangeEnd"
		columnTextParameter.HeaderText = "End of Range"
		columnTextParameter.Width = 80
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
	
		'Function Index
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Index"
		columnTextParameter.HeaderText = "Function Index"
		columnTextParameter.Width = 80
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		'DMX Updates
		columnTextParameter = NEW DataGridTextBoxColumn
		columnTextParameter.MappingName = "Update"
		columnTextParameter.HeaderText = "Attribute Update"
		columnTextParameter.Width = 160
		DMXValuesGridStyle.GridColumnStyles.Add(columnTextParameter)
		
		Grid.TableStyles.Clear()
		Grid.TableStyles.Add(DMXValuesGridStyle)
	End Sub
	
End Module
