' Reads and writes the editor's settings file, loads the manufacturer list, and drives the
' property pane from the fixture tree selection. LoadConfig picks the settings file, copies its
' values into form fields and PersonalityHelper, syncs the menu checks to them, and then calls
' LoadManufacturers. SaveConfig writes the same elements back, in a format LoadConfig can parse.
' NewFixture resets the fixture and rebuilds the tree. FixtureTree_AfterSelect then routes each
' selected node, by its Type string, to the matching property loader, tab and current mode.
Imports System.IO
Imports System.Xml
Imports Weltezo.General.ExceptionHandling
Imports Weltezo.Personality
Imports Microsoft.Win32
Partial Public Class PersWiz
	Inherits Form

#Region "Configuration"

	''' <summary>
	''' Loads a previously saved Config.xml file containing information
	''' such as Source Control and Display settings
	''' </summary>
	Private Sub LoadConfig()
		Dim XmlDoc As New XmlDocument()
		Dim Node As XmlNodeList
		Dim sFilePath As String = IO.Path.Combine(Application.StartupPath, "Config.xml")

		' A Config.xml beside the executable puts the editor in stand-alone mode. That file is
		' read, and SaveConfig never writes it back. Otherwise the per-user AppData file is used.
		If File.Exists(sFilePath) Then
			StandAloneMode = True

			' Disabling logging so that deployment host has a read-only Program Files directory can still run PersWiz
			ExceptionManager.Manager.DisableLogging = True
		Else
			ExceptionManager.LogException(New Exception("Loading Personality Builder configuration settings"), TraceEventType.Information)
			sFilePath = AppDataConfigFilePath
		End If

		' If neither file exists, no settings are read. The menus below then reflect
		' PersonalityHelper's existing values.
		If File.Exists(sFilePath) Then

			XmlDoc.Load(sFilePath)

			' Check for Source Control Disable
			Node = XmlDoc.SelectNodes("Configuration/SourceSafe")

			' The source control block is only read when its element exists, and that element is
			' expected to carry a Disabled attribute. Database and Project are each optional, but
			' when present all their named attributes are read.
			If Node.Count <> 0 Then
				_SourceControlDisable = CBool(Node(0).Attributes("Disabled").Value)

				' Get Database Details
				Node = XmlDoc.SelectNodes("Configuration/SourceSafe/Database")
				If Node.Count <> 0 Then
					_SourceControlDatabase = Node(0).Attributes("Name").Value
					_SourceControlUserName = Node(0).Attributes("User").Value
					_SourceControlPassword = Node(0).Attributes("Password").Value
				End If

				' Get Project Details
				Node = XmlDoc.SelectNodes("Configuration/SourceSafe/Project")
				If Node.Count <> 0 Then
					_SourceControlProjectName = Node(0).Attributes("Name").Value
					_SourceControlLocalDirectory = Node(0).Attributes("LocalPath").Value
				End If
			End If

			Node = XmlDoc.SelectNodes("Configuration/DisplaySettings/Values")
			If Node.Count <> 0 Then
				' Display as DMX values
				If Not Node(0).Attributes("DMXValues") Is Nothing Then
					' SaveConfig stores these numbers as the integer value of the enum, so CInt
					' restores the same member.
					PersonalityHelper.DMXInputType = CInt(Node(0).Attributes("DMXValues").Value)
				End If

				If Not Node(0).Attributes("LastSwatchFolder") Is Nothing Then
					' The folder is wrapped as a DirectoryInfo without checking that it still
					' exists.
					SwatchEditor.SwatchFolder = New IO.DirectoryInfo(Node(0).Attributes("LastSwatchFolder").Value)
				End If

			End If

			' Load Recent Files
			RecentFiles.Clear()
			Node = XmlDoc.SelectNodes("Configuration/RecentFiles/File")
			For Each Child As XmlNode In Node
				If Not Child.Attributes("Path") Is Nothing Then
					RecentFiles.Add(New FileInfo(Child.Attributes("Path").Value))
				End If
			Next

			Node = XmlDoc.SelectNodes("Configuration/Startup")
			If (Node.Count <> 0) AndAlso (Not Node(0).Attributes("Load") Is Nothing) Then
				' The stored integer is cast straight to the enum with no range check. The menu
				' code below only checks items for values inside the array.
				PersonalityHelper.StartupType = CType(CInt(Node(0).Attributes("Load").Value), PersonalityHelper.StartupTypes)
			End If

			Node = XmlDoc.SelectNodes("Configuration/LoadSave")
			If (Node.Count <> 0) AndAlso (Not Node(0).Attributes("SaveWheelMapping") Is Nothing) Then
				PersonalityHelper.SaveWheelMapping = CBool(Node(0).Attributes("SaveWheelMapping").Value)
			End If

			Node = XmlDoc.SelectNodes("Configuration/Debug")
			If (Node.Count <> 0) AndAlso (Not Node(0).Attributes("Application") Is Nothing) Then
				PersonalityHelper.DebugApplication = Node(0).Attributes("Application").Value
			End If
		End If

		' An input type outside these four cases leaves every DMX display option unchanged.
		Select Case PersonalityHelper.DMXInputType
			Case PersonalityHelper.DMXInputTypes.Decimal
				DVDecimal.Checked = True
			Case PersonalityHelper.DMXInputTypes.Decimal8
				DV8Decimal.Checked = True
			Case PersonalityHelper.DMXInputTypes.Percent
				DVPercentage.Checked = True
			Case PersonalityHelper.DMXInputTypes.Hex
				DVHex.Checked = True
		End Select

		' The array order must match the StartupTypes numbering. For example, StartupType 2 checks
		' MnuStartLoadLast. A value of 4 or more checks nothing.
		Dim startupMenuItems() As MenuItem = New MenuItem() {MnuStartEmpty, MnuStartNew, MnuStartLoadLast, MnuStartWizard}
		If PersonalityHelper.StartupType < startupMenuItems.Length Then
			startupMenuItems(PersonalityHelper.StartupType).Checked = True
		End If

		MnuSaveWheelMap.Checked = PersonalityHelper.SaveWheelMapping

		'We only administer the weltezo mapping for factory settings libraries
		Dim regkey As String = CType(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Weltezo\Desk\FactorySettings", "BaseDir", Nothing), String)
		' Library saving is hidden and disabled unless the registry value names a directory that
		' exists.
		If String.IsNullOrEmpty(regkey) OrElse Not Directory.Exists(regkey) Then
			MenuSaveLibrary.Visible = False
			MenuSaveLibrary.Enabled = False
		Else
			' This runs after the config is read, so a configured Debug application wins. The
			' default executable in the registry directory is only filled in when none was
			' configured.
			If String.IsNullOrEmpty(PersonalityHelper.DebugApplication) Then
				PersonalityHelper.DebugApplication = Path.Combine(regkey, "d4.exe")
			End If
		End If

		LoadManufacturers()

	End Sub

	''' <summary>
	''' Loads the local ManufacturerList.xml file
	''' </summary>
	Private Sub LoadManufacturers()
		Dim Node As XmlNodeList

		' A fresh list is built on every call, so the old entries are dropped even when the file
		' is missing.
		_KnownManufacturerList = New ManufacturerList()
		If File.Exists(_ManufacturerFileName) Then
			Dim Doc As New XmlDocument
			Doc.Load(_ManufacturerFileName)
			' The file must have a ManufacturerList root. Each Manufacturer element needs all four
			' attributes read here, or the Value access fails.
			Node = Doc.SelectNodes("ManufacturerList").Item(0).SelectNodes("Manufacturer")
			If Node.Count > 0 Then
				For Each Child As XmlNode In Node
					Dim EstaID As Integer = -1
					' Integer.TryParse writes 0 to EstaID when the text is not a number, so the -1
					' above does not survive a failed parse.
					Integer.TryParse(Child.Attributes.GetNamedItem("EstaID").Value.ToString(), EstaID)
					_KnownManufacturerList.AddManufacturer(EstaID, Child.Attributes.GetNamedItem("EstaManufacturer").Value.ToString(), Child.Attributes.GetNamedItem("AvoManufacturer").Value.ToString(), Child.Attributes.GetNamedItem("ShortName").Value.ToString())
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' Saves config changes to AppData
	''' </summary>
	Private Sub SaveConfig()
		' In stand-alone mode nothing is saved, which leaves the startup-folder file untouched.
		If StandAloneMode Then
			Exit Sub
		End If

		' Ensure we have a place to save to
		Directory.CreateDirectory(Path.GetDirectoryName(AppDataConfigFilePath))
		Using xTextWrite As XmlTextWriter = New XmlTextWriter(AppDataConfigFilePath, System.Text.Encoding.GetEncoding("iso-8859-1"))
			With xTextWrite
				.Namespaces = False
				.Formatting = Formatting.Indented
				.WriteStartDocument()

				' Save Microsoft Source Safe Settings
				.WriteStartElement("Configuration")

				.WriteStartElement("SourceSafe")
				' Booleans are converted to "True" or "False" text here, which CBool in LoadConfig
				' reads back.
				.WriteAttributeString("Disabled", _SourceControlDisable)

				.WriteStartElement("Database")
				.WriteAttributeString("Name", _SourceControlDatabase)
				.WriteAttributeString("User", _SourceControlUserName)
				.WriteAttributeString("Password", _SourceControlPassword)
				.WriteEndElement()

				.WriteStartElement("Project")
				.WriteAttributeString("Name", _SourceControlProjectName)
				.WriteAttributeString("LocalPath", _SourceControlLocalDirectory)
				.WriteEndElement()
				' This second WriteEndElement closes SourceSafe. Database and Project are written
				' as its children, matching the paths LoadConfig selects.
				.WriteEndElement()

				' Set Display Values for Gui - DMX Values and any additional settings
				.WriteStartElement("DisplaySettings")
				.WriteStartElement("Values")
				.WriteAttributeString("DMXValues", CInt(PersonalityHelper.DMXInputType))
				' SwatchFolder is dereferenced without a check, so it must be set before saving.
				.WriteAttributeString("LastSwatchFolder", SwatchEditor.SwatchFolder.FullName)
				.WriteEndElement()
				.WriteEndElement()

				' Save recent files
				.WriteStartElement("RecentFiles")
				For Each RecentFile As FileInfo In RecentFiles
					.WriteStartElement("File")
					.WriteAttributeString("Path", RecentFile.FullName)
					.WriteEndElement()
				Next
				.WriteEndElement()

				.WriteStartElement("Startup")
				.WriteAttributeString("Load", CInt(PersonalityHelper.StartupType))
				.WriteEndElement()

				.WriteStartElement("LoadSave")
				.WriteAttributeString("SaveWheelMapping", PersonalityHelper.SaveWheelMapping)
				.WriteEndElement()

				.WriteStartElement("Debug")
				.WriteAttributeString("Application", PersonalityHelper.DebugApplication)
				.WriteEndElement()


				.WriteEndDocument()
				.Close()
			End With
		End Using
	End Sub

	Private Sub StartSourceControl(FileName As String)
		' Ticket:7488072 : Disable Source Safe
		Exit Sub
	End Sub
#End Region

#Region " Fixture Tree Functionality "


	''' <summary>
	''' Sets up a new Fixture
	''' </summary>
	Private Sub NewFixture(sender As Object, e As EventArgs) Handles MenuItem2.Click
		' A False result from CheckSave aborts the new fixture and keeps the current one.
		If CheckSave() = False Then
			Exit Sub
		End If

		If Not PearlMapping Is Nothing Then
			' The mapping is reloaded from PearlMapping.xml in the startup folder, but only when
			' the mapping object already exists.
			PearlMapping.Load(New FileInfo(Application.StartupPath & "\PearlMapping.xml"))
		End If

		Fixture = New Weltezo.Personality.Fixture()
		Fixture.Name = "Fixture 1"
		' The blank fixture is marked clean, so closing it straight away does not prompt to save.
		Fixture.IsDirty = False
		FixtureTree.SelectedNode = Nothing

		UpdateWheelMappings()
		LoadFixtureTree()
		SetWindowTitle()

		' A new Fixture built from the current one goes to the front of the undo stack. It becomes
		' the baseline state that undo returns to.
		UndoStack.Insert(0, New Fixture(Fixture))
	End Sub

	''' <summary>
	''' Runs for each selected node in the tree.
	''' Loads the information into the property pane and the tab pages.
	''' </summary>
	Private Sub FixtureTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles FixtureTree.AfterSelect
		' Nodes that are not FixtureNode, such as plain tree nodes, fail the cast and are ignored.
		Dim SelectedNode As Builder.Helpers.FixtureNode = TryCast(FixtureTree.SelectedNode, Builder.Helpers.FixtureNode)

		'Exit sub if the node casting failed or wasn't an item to be listed.
		If SelectedNode Is Nothing Then
			Exit Sub
		End If

		Select Case SelectedNode.Type

			Case "Root"
				LoadFixtureProperties(CType(SelectedNode.Data, Fixture))

			Case "Manual"
				LoadManualProperties(CType(SelectedNode.Data, Manual))

			Case "AttributeRoot"
				Picker.SelectedTab = AttributeTab

				PropertyGrid.SelectedObject = Nothing
				CurrentProperty.Text = "Attributes"

			Case "Attribute"
				LoadAttributeProperties(CType(SelectedNode.Data, Attribute))
				RefreshFunctions(CType(SelectedNode.Data, Attribute))

			Case "Function"
				LoadFunctionProperties(CType(SelectedNode.Data, [Function]))
				' A function can sit directly under an attribute or under a condition that is
				' itself under an attribute. The parent's data type decides whether the DMX values
				' come from the parent or the grandparent.
				Select Case CType(SelectedNode.Parent, Builder.Helpers.FixtureNode).Data.GetType.Name
					Case "Condition"
						InfoDisplay.LoadDMXValues(ValuesGrd, CType(SelectedNode.Parent.Parent, Builder.Helpers.FixtureNode).Data)
					Case "Attribute"
						InfoDisplay.LoadDMXValues(ValuesGrd, CType(SelectedNode.Parent, Builder.Helpers.FixtureNode).Data)
				End Select

			Case "HistoryRoot"
				Picker.SelectedTab = HistoryTab

				PropertyGrid.SelectedObject = Nothing
				CurrentProperty.Text = "History"

			Case "History"
				LoadHistoryProperties(CType(SelectedNode.Data, History))

			Case "ModesRoot"
				Picker.SelectedTab = ModeTab

				PropertyGrid.SelectedObject = Nothing
				CurrentProperty.Text = "Modes"

			Case "Mode", "CellMaster", "ModeAttributes"
				' Mode nodes carry the Mode itself, while ModeAttributes nodes carry its attribute
				' list. For the list, the owning mode is reached through its Parent property.
				If TypeOf SelectedNode.Data Is Mode Then
					CurrentMode = CType(SelectedNode.Data, Mode)
				ElseIf TypeOf SelectedNode.Data Is System.ComponentModel.BindingList(Of ModeAttribute) Then
					CurrentMode = SelectedNode.Data.Parent
				End If


				' The compatibility checkbox follows the node kind: unchecked for CellMaster,
				' checked for ModeAttributes, and left as it was for Mode.
				If SelectedNode.Type = "CellMaster" Then
					WheelCompatibilityAttributesCheck.Checked = False
				End If

				If SelectedNode.Type = "ModeAttributes" Then
					WheelCompatibilityAttributesCheck.Checked = True
				End If

				LoadModeProperties(CurrentMode)
				Picker.SelectedTab = CreatedTab
				' The Cells tab only makes sense for a Cells node, so other mode selections move
				' to the Properties tab.
				If ViewTabPages.SelectedTab Is CellsTab Then
					ViewTabPages.SelectedTab = PropertiesTab
				End If

			Case "Cells"
				CurrentMode = CType(SelectedNode.Data, Mode)
				LoadModeProperties(CurrentMode)
				ViewTabPages.SelectedTab = CellsTab
				LoadCellTab()

			Case "Cell"
				CurrentMode = SelectedNode.Data.Parent
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Data.Name

				ViewTabPages.SelectedTab = PropertiesTab

			Case "AttributeLink"
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = "Cell Attribute Link"

				ViewTabPages.SelectedTab = PropertiesTab

			Case "Physical"
				LoadPhysicalProperties(CType(SelectedNode.Data, Physical))
				Picker.SelectedTab = PhysicalTab

			Case "ModeAttribute"
				LoadModeAttributeProperties(CType(SelectedNode.Data, ModeAttribute))
				' CurrentMode is only updated when the data really is a ModeAttribute, because the
				' node Type and the data type can differ.
				If SelectedNode.Data.GetType.Name = "ModeAttribute" Then
					CurrentMode = SelectedNode.Data.Parent
				End If
				If ViewTabPages.SelectedTab Is CellsTab Then
					ViewTabPages.SelectedTab = PropertiesTab
				End If

			Case "Condition"
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Data.Name

			Case "MacrosRoot"
				Picker.SelectedTab = MacroTab

				PropertyGrid.SelectedObject = Nothing
				CurrentProperty.Text = "Macros"

			Case "Macro"
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Data.Name

			Case "MacroStep"
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Data.Name

			Case "PalettesRoot"
				Picker.SelectedTab = PalettesTab

				PropertyGrid.SelectedObject = Nothing
				CurrentProperty.Text = "Palettes"

			Case "PaletteGroupCollection"
				Picker.SelectedTab = CurrentFuncTab
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Data.Name

			Case "PaletteGroup"
				Picker.SelectedTab = CurrentFuncTab
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Text

			Case "Palette"
				Picker.SelectedTab = CurrentFuncTab
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Text

			Case "Set"
				Picker.SelectedTab = CurrentFuncTab
				PropertyGrid.SelectedObject = SelectedNode.Data
				CurrentProperty.Text = SelectedNode.Text

			Case Else
				PropertyGrid.SelectedObject = Nothing
				CurrentProperty.Text = String.Empty
		End Select

		' Focus goes back to the tree after tabs change, so keyboard navigation keeps working.
		FixtureTree.Select()
	End Sub

	''' <summary>
	''' Loads the associated list of variations to the selected attribute.
	''' </summary>
	''' <param name="SelectedAttribute">The attribute for which everything must be loaded.</param>
	Private Sub RefreshFunctions(SelectedAttribute As Attribute)
		' Clear also removes the list's columns, which is why one column is added again at the
		' end.
		CurrentFuncLst.Clear()

		' Add all of the functions to the list.
		Dim Item As Builder.Helpers.TemplateListItem
		' The column starts at the default width and grows to the widest item. For example, with a
		' default of 100 and items 80 and 130 wide, the column is 134 wide, including the 4-pixel
		' margin.
		Dim width As Integer = DefaultColumnWidth
		For Each Function1 As [Function] In SelectedAttribute.Functions
			Item = New Builder.Helpers.TemplateListItem(Function1.Name)
			Item.AuthorisedNodes = "#PalettesRoot,#PaletteGroup,#Palette"
			Item.Type = "PaletteCollection"
			Item.Data = Function1
			Item.ImageKey = "Function"

			CurrentFuncLst.Items.Add(Item)
			width = Math.Max(width, Item.Bounds.Width)
		Next

		' Ensure that the width of the longest item is available in the UI.
		CurrentFuncLst.Columns.Add(String.Empty, width + 4)
	End Sub
#End Region

#Region "Property Pane loading"
	''' <summary>
	''' Shows the manual in the property grid and labels the pane to match.
	''' </summary>
	Private Sub LoadManualProperties(Manual As Manual)
		PropertyGrid.SelectedObject = Manual
		CurrentProperty.Text = "Manual"
	End Sub

	''' <summary>
	''' Shows the whole fixture in the property grid when the tree root is selected.
	''' </summary>
	Private Sub LoadFixtureProperties(Fixture As Fixture)
		PropertyGrid.SelectedObject = Fixture
		CurrentProperty.Text = "Fixture"
	End Sub

	Private Sub LoadAttributeListProperties(AttributeList As System.ComponentModel.AttributeCollection)


	End Sub
#End Region
End Class
