Partial Class PersWiz
    Inherits System.Windows.Forms.Form

    Friend WithEvents PhysicalTab As System.Windows.Forms.TabPage
    Friend WithEvents PhysicalList As System.Windows.Forms.ListView
    Friend WithEvents SwatchTab As System.Windows.Forms.TabPage
    Friend WithEvents PropertyGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents CurrentProperty As System.Windows.Forms.Label
    Friend WithEvents SwatchEditor As Weltezo.Personality.Builder.Editors.SwatchEditor
    Friend WithEvents classicWheelGrid As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public Sub New()
        MyBase.New()

        AppDataConfigFilePath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ExampleVendor\Personality Builder\Config.xml")
        StandAloneMode = False
        UndoStack = New ArrayList()
        RedoStack = New ArrayList()
        _FixtureTreeSelected = New List(Of Object)()
        _ManufacturerFileName = "avoManufacturers.xml"
        _SourceControlProjectName = String.Empty
        _SourceControlDatabase = String.Empty
        _SourceControlUserName = String.Empty
        _SourceControlPassword = String.Empty
        _SourceControlLocalDirectory = String.Empty
        _SourceControlDisable = True
        Mapping = New Weltezo.Personality.Builder.Helpers.BankMapping(18) {}
        PearlMapping = New PearlMappingCls()
        RecentFiles = New RecentFilesCls()
        _RecentFilesMenuItems = New ArrayList()
        AttrEventHandler = New Weltezo.Personality.Attribute(CType(Nothing, Weltezo.Personality.Fixture))
        PersonalityDebug = New DebugPersonalityCls()
        LoadingBox = New MsgBoxAll(String.Empty, "Loading", MsgBoxAll.MsgBoxAllStyle.maProgress)

        Weltezo.Personality.Builder.Editors.ColourUIProvider.Initialise()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ' Initialise the default images in to the treeview control
        Dim MyEnum As System.Collections.Specialized.StringEnumerator = DefaultImages.Images.Keys.GetEnumerator
        While MyEnum.MoveNext
            FixtureImages.Images.Add(MyEnum.Current, DefaultImages.Images(MyEnum.Current))
        End While
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents FixtureTree As System.Windows.Forms.TreeView
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PropertiesTab As System.Windows.Forms.TabPage
    Friend WithEvents ValueTab As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ValuesGrd As System.Windows.Forms.DataGrid
    Friend WithEvents AssignEnd As System.Windows.Forms.TextBox
    Friend WithEvents AssignStart As System.Windows.Forms.TextBox
    Friend WithEvents AssignBut As System.Windows.Forms.Button
    Friend WithEvents AssignOneChk As System.Windows.Forms.CheckBox
    Friend WithEvents GenericContext As System.Windows.Forms.ContextMenu
    Friend WithEvents GRemove As System.Windows.Forms.MenuItem
    Friend WithEvents AttributeContext As System.Windows.Forms.ContextMenu
    Friend WithEvents AttrRemove As System.Windows.Forms.MenuItem
    Friend WithEvents AddCondition As System.Windows.Forms.MenuItem
    Friend WithEvents FixtureImages As System.Windows.Forms.ImageList
    Friend WithEvents MacroContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MacroAddPalettePop As System.Windows.Forms.MenuItem
    Friend WithEvents MacroRemovePop As System.Windows.Forms.MenuItem
    Friend WithEvents ModeContext As System.Windows.Forms.ContextMenu
    Friend WithEvents ModeRemove As System.Windows.Forms.MenuItem
    Friend WithEvents ModeOffset As System.Windows.Forms.MenuItem
    Friend WithEvents ColorPicker As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolsMnu As System.Windows.Forms.MenuItem
    Friend WithEvents R20BatchConvrtMnu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMnu As System.Windows.Forms.MenuItem
    Friend WithEvents MyHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents HelpMnu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents ECut As System.Windows.Forms.MenuItem
End Class
