' Declares the constants, state fields and control references of a Windows Forms form. Value-type
' fields start at their zero value and reference fields start as Nothing until other code assigns
' them. Fields marked WithEvents let methods with Handles clauses receive events from whichever
' object the field currently holds, and assigning a new object moves those bindings to it.
Imports System.io
Imports Weltezo.Personality
Imports Weltezo.Personality.Attributes.WheelMappingClass
Imports Weltezo.Personality.Attributes
Imports Weltezo.Personality.Builder
Imports Weltezo.Personality.Builder.Helpers
Imports Weltezo.Personality.Builder.Editors
Imports Weltezo.Personality.Builder.Biolography

Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

#Region " Icon Indexes "
    ''' <summary>
    ''' Being Const, the value is fixed at compile time and cannot be reassigned at run time.
    ''' </summary>
    Private Const IconCustom As Integer = 20

#End Region
#Region " Fixture Properties "
    ''' <summary>
    ''' Also a compile-time constant, so any change takes effect only after a rebuild.
    ''' </summary>
    Private Const DefaultColumnWidth As Integer = 108

    ''' <summary>
    ''' ReadOnly allows assignment only in this declaration or in a constructor of this class;
    ''' assigning it anywhere else is a compile error.
    ''' </summary>
    Private ReadOnly AppDataConfigFilePath As String
    ''' <summary>
    ''' A Boolean field starts as False until code sets it.
    ''' </summary>
    Private StandAloneMode As Boolean
    ''' <summary>
    ''' Starts at 0, which is also the first valid list index, so the default alone cannot mark "no
    ''' item under the mouse" unless code first sets another value.
    ''' </summary>
    Private indexOfItemUnderMouseToDrag As Integer
    ''' <summary>
    ''' Starts as Keys.None, the zero member of the Keys enumeration.
    ''' </summary>
    Private _HeldKeyPress As Keys
    ''' <summary>
    ''' Rectangle is a structure, so the default is a zero-sized rectangle at the origin; Contains
    ''' then returns False for every point, including (0,0), because each check needs X &lt; 0 + 0.
    ''' </summary>
    Private dragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' ArrayList stores items as Object, so values read back need a cast; the field stays Nothing
    ''' until an instance is created.
    ''' </summary>
    Private UndoStack As System.Collections.ArrayList
    ''' <summary>
    ''' Same typing rules as the undo list: untyped items, and Nothing until created.
    ''' </summary>
    Private RedoStack As System.Collections.ArrayList
    ''' <summary>
    ''' Holds a reference to a FixtureNode and is Nothing until assigned.
    ''' </summary>
    Private _ContextNode As FixtureNode

    ''' <summary>
    ''' List(Of Object) accepts items of any type, so readers must check or cast each item; the list
    ''' is Nothing until instantiated.
    ''' </summary>
    Private _FixtureTreeSelected As List(Of Object)
    Private _ManufacturerFileName As String
    ''' <summary>
    ''' Nothing until an instance is assigned.
    ''' </summary>
    Private _KnownManufacturerList As ManufacturerList
#End Region
#Region " Node Dragging Properties "
    ''' <summary>
    ''' Nothing until assigned, so reads need a Nothing check before members are used.
    ''' </summary>
    Private _TreeDragOverNode As FixtureNode
    ''' <summary>
    ''' Color is a structure whose default is Color.Empty, for which IsEmpty is True; it is not the
    ''' same value as Color.Black or Color.Transparent.
    ''' </summary>
    Private _TreeDragOverColor As Color
#End Region

#Region " Source Control User Options "
    ''' <summary>
    ''' The source control strings start as Nothing, not as empty strings, until assigned.
    ''' </summary>
    Private _SourceControlProjectName As String
    Private _SourceControlDatabase As String
    Private _SourceControlUserName As String
    Private _SourceControlPassword As String
    Private _SourceControlLocalDirectory As String
    ''' <summary>
    ''' Starts as False.
    ''' </summary>
    Private _SourceControlDisable As Boolean

#End Region
#Region " Bank Mapping Hold "
    ''' <summary>
    ''' An array declared without bounds is Nothing until ReDim or an assignment gives it elements,
    ''' so reading Length before that throws NullReferenceException.
    ''' </summary>
    Private Mapping() As BankMapping
    ''' <summary>
    ''' Nothing until an instance is assigned.
    ''' </summary>
    Private PearlMapping As PearlMappingCls
#End Region
#Region " Visibility Values "
    ''' <summary>
    ''' Untyped ArrayList, so items need casting when read; it is Nothing until created.
    ''' </summary>
    Private _RecentFilesMenuItems As ArrayList
#End Region
    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Private _WMSelectedAttribute As Weltezo.Personality.WheelElement
    ''' <summary>
    ''' What the registry check allows: 0 restricted, 1 debug, 2 development.
    ''' </summary>
    Private FeatureLevel As Integer
    'Event handlers
    Friend WithEvents AttrEventHandler As Weltezo.Personality.Attribute
    Friend WithEvents MnuD4Tools As MenuItem
    Friend WithEvents PearlFilterOnOff As CheckBox
    Friend WithEvents btn_LinePad As Button
    Friend WithEvents PWM_Unassigned As ListBox
    Friend WithEvents Label21 As Label
    Friend WithEvents MenuGenR20s As MenuItem
    Friend WithEvents MenuRecentSep As MenuItem
    Friend WithEvents btn_EndFromStart As Button
    Friend WithEvents btn_StartFromEnd As Button
    Friend WithEvents ConditionContext As ContextMenu
    Friend WithEvents CCDelete As MenuItem
    Friend WithEvents MenuItem22 As MenuItem
    Friend WithEvents CCPaste As MenuItem
    Friend WithEvents ClrReadOnlyFlag As MenuItem
    ''' <summary>
    ''' As a WithEvents field, replacing the DebugPersonalityCls instance moves any Handles bindings
    ''' to the new object.
    ''' </summary>
    Friend WithEvents PersonalityDebug As DebugPersonalityCls
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can name it; handling its events would
    ''' need AddHandler.
    ''' </summary>
    Private LoadingProgress As ProgressBar
    ''' <summary>
    ''' Same as the progress bar above: no WithEvents, so events could be attached only with
    ''' AddHandler.
    ''' </summary>
    Private LoadingStatusLbl As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents LoadingLbl As ToolStripStatusLabel
    Friend WithEvents FileLoadProgress As ToolStripProgressBar
    Friend WithEvents MenuSaveLibrary As System.Windows.Forms.MenuItem
    Friend WithEvents MainSplitContainer As SplitContainer
    Friend WithEvents MnuOnStartup As System.Windows.Forms.MenuItem
    Friend WithEvents MnuStartEmpty As System.Windows.Forms.MenuItem
    Friend WithEvents MnuStartNew As System.Windows.Forms.MenuItem
    Friend WithEvents MnuStartLoadLast As System.Windows.Forms.MenuItem
    Friend WithEvents MnuStartWizard As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSaveWheelMap As System.Windows.Forms.MenuItem
    Friend WithEvents QuickStartGuideMenu As System.Windows.Forms.MenuItem
    Friend WithEvents QuickStartGuideSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents AttrPaste As MenuItem
    Friend WithEvents MenuItem21 As MenuItem
    Friend WithEvents MenuItem20 As MenuItem
    Friend WithEvents CellsTab As TabPage
    Friend WithEvents DefaultImages As ImageList
    Friend WithEvents CellTabSplitContainer As SplitContainer
    Friend WithEvents CellLayoutGrid1 As CellLayoutGrid
    Friend WithEvents CellTabDeleteBtn As Button
    Friend WithEvents CellTabAddBtn As Button
    Friend WithEvents CellTabAttributeLinkCheck As CheckBox
    Friend WithEvents CellTabCountEdt As NumericUpDown
    Friend WithEvents CellTabModeCombo As ComboBox
    Friend WithEvents Label38 As Label
    Friend WithEvents CellTabCountLbl As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents CellTabModeLbl As Label
    ''' <summary>
    ''' A WithEvents DataGrid, so Handles clauses can bind to its events.
    ''' </summary>
    Friend WithEvents CellsGrd As DataGrid

    ''' <summary>
    ''' A plain private field with no WithEvents, so any events it raises are handled only through
    ''' AddHandler.
    ''' </summary>
    Private LoadingBox As MsgBoxAll

#Region " Help Additions "
    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned; it stays
    ''' Nothing until one is created.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#End Region


    Friend WithEvents ECopy As MenuItem
    Friend WithEvents EPaste As MenuItem
    Friend WithEvents EDelete As MenuItem
    Friend WithEvents EUndo As MenuItem
    Friend WithEvents ERedo As MenuItem
    Friend WithEvents MenuItem7 As MenuItem
    Friend WithEvents MenuItem8 As MenuItem
    Friend WithEvents VSSCheckOutIn As MenuItem
    Friend WithEvents VSSProperties As MenuItem
    Friend WithEvents MenuItem11 As MenuItem
    Friend WithEvents VSSGetLatest As MenuItem
    Friend WithEvents VSSAddLabel As MenuItem
    Friend WithEvents VSSUndo As MenuItem
    Friend WithEvents FileCloseMnu As MenuItem
    Friend WithEvents FileExitMnu As MenuItem
    Friend WithEvents MenuItem12 As MenuItem
    Friend WithEvents MenuItem13 As MenuItem
    Friend WithEvents ViewTabPages As TabControl
    Friend WithEvents ChannelsTab As TabPage
    Friend WithEvents ChannelsGrd As DataGrid
    Friend WithEvents AutoAssignBut As Button
    Friend WithEvents Label33 As Label
    Friend WithEvents WheelMappingTab As TabPage
    Friend WithEvents WheelMappingTabForm As TabControl

    Friend WithEvents WheelTab As TabPage
    Friend WithEvents Label20 As Label
    Friend WithEvents WMUnassigned As ListBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents WMPage As NumericUpDown
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents WMControl3 As ListBox
    Friend WithEvents WMControl2 As ListBox
    Friend WithEvents WMControl1 As ListBox
    Friend WithEvents WMSpecial3 As ListBox
    Friend WithEvents WMSpecial2 As ListBox
    Friend WithEvents WMSpecial1 As ListBox
    Friend WithEvents WMEffect3 As ListBox

    Friend WithEvents PWM_B2_W2 As ListBox
    Friend WithEvents PWM_B2_W1 As ListBox


    Friend WithEvents LocateTab As TabPage
    Friend WithEvents LocatesGrd As DataGrid
    Friend WithEvents LocateRdo1 As RadioButton
    Friend WithEvents LocateRdo2 As RadioButton
    Friend WithEvents LocateRdo3 As RadioButton
    Friend WithEvents Label37 As Label
    Friend WithEvents LocateRdo4 As RadioButton
    Friend WithEvents MenuItem14 As MenuItem
    Friend WithEvents MenuItem15 As MenuItem
    Friend WithEvents MenuItem16 As MenuItem
    Friend WithEvents ExpPearlMapping As MenuItem
    Friend WithEvents ImpPearlMapping As MenuItem
    ''' <summary>
    ''' Declared with its fully qualified type name, but it is the same PropertyGrid type that other
    ''' fields here reach through the imported namespace.
    ''' </summary>
    Friend WithEvents PearlDetailsGrd As System.Windows.Forms.PropertyGrid
    Friend WithEvents PearlDetailsCap As Label
    Friend WithEvents MnuDmxValues As MenuItem
    Friend WithEvents DVDecimal As MenuItem
    Friend WithEvents DV8Decimal As MenuItem
    Friend WithEvents DVPercentage As MenuItem
    Friend WithEvents DVHex As MenuItem
    Friend WithEvents HistoryCompilerMnu As MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As MenuItem
    Friend WithEvents FunctionRangeContext As ContextMenu
    Friend WithEvents FunctionContext As ContextMenu
    Friend WithEvents FRCCut As MenuItem
    Friend WithEvents FRCCopy As MenuItem
    Friend WithEvents FRCPaste As MenuItem
    Friend WithEvents FRCLocate As MenuItem
    Friend WithEvents FRCLocate_0 As MenuItem
    Friend WithEvents FRCLocate_50 As MenuItem
    Friend WithEvents FRCLocate_100 As MenuItem
    Friend WithEvents FRCLocate_Other As MenuItem
    Friend WithEvents FRCPower As MenuItem
    Friend WithEvents FRCHighlight As MenuItem
    Friend WithEvents FRCLowlight As MenuItem


    Friend WithEvents FRCDelete As MenuItem
    Friend WithEvents FCDelete As MenuItem
    Friend WithEvents FCCut As MenuItem
    Friend WithEvents FCCopy As MenuItem
    Friend WithEvents FCPaste As MenuItem
    Friend WithEvents FCLocate As MenuItem
    Friend WithEvents FCPowerOn As MenuItem
    Friend WithEvents FCHighlight As MenuItem
    Friend WithEvents FCLowlight As MenuItem
    Friend WithEvents FRCPowerOn_0 As MenuItem
    Friend WithEvents DbgStart As MenuItem
    Friend WithEvents DbgStop As MenuItem
    Friend WithEvents DebugMnu As MenuItem
    Friend WithEvents DbgReload As MenuItem
    Friend WithEvents FileMnu As MenuItem
    Friend WithEvents MenuItem1 As MenuItem
    Friend WithEvents CustomChk As CheckBox
    Friend WithEvents FCClear As MenuItem
    Friend WithEvents FRCClear As MenuItem
    Friend WithEvents FRCClear_0 As MenuItem
    Friend WithEvents FRCClear_50 As MenuItem
    Friend WithEvents FRCClear_100 As MenuItem
    Friend WithEvents FRCClear_Other As MenuItem
    Friend WithEvents MenuItem24 As MenuItem
    Friend WithEvents FRCClear_Remove As MenuItem
    Friend WithEvents LocateRdo5 As RadioButton
    ''' <summary>
    ''' Also WithEvents, so Handles clauses can bind to the ImageList's events, and the field is
    ''' Nothing until assigned.
    ''' </summary>
    Friend WithEvents SwatchImageList As System.Windows.Forms.ImageList

End Class
