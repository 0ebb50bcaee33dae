Partial Public Class PersWiz
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PersWiz))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.FileMnu = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.FileCloseMnu = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuSaveLibrary = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuGenR20s = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.ExpPearlMapping = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.ImpPearlMapping = New System.Windows.Forms.MenuItem
        Me.MenuRecentSep = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.FileExitMnu = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.EUndo = New System.Windows.Forms.MenuItem
        Me.ERedo = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.ECut = New System.Windows.Forms.MenuItem
        Me.ECopy = New System.Windows.Forms.MenuItem
        Me.EPaste = New System.Windows.Forms.MenuItem
        Me.EDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.VProperties = New System.Windows.Forms.MenuItem
        Me.VDMXValues = New System.Windows.Forms.MenuItem
        Me.VChannels = New System.Windows.Forms.MenuItem
        Me.VWheelMapping = New System.Windows.Forms.MenuItem
        Me.VLocateValues = New System.Windows.Forms.MenuItem
        Me.VCells = New System.Windows.Forms.MenuItem
        Me.DebugMnu = New System.Windows.Forms.MenuItem
        Me.DbgStart = New System.Windows.Forms.MenuItem
        Me.DbgReload = New System.Windows.Forms.MenuItem
        Me.DbgStop = New System.Windows.Forms.MenuItem
        Me.ToolsMnu = New System.Windows.Forms.MenuItem
        Me.MnuDmxValues = New System.Windows.Forms.MenuItem
        Me.DVDecimal = New System.Windows.Forms.MenuItem
        Me.DV8Decimal = New System.Windows.Forms.MenuItem
        Me.DVPercentage = New System.Windows.Forms.MenuItem
        Me.DVHex = New System.Windows.Forms.MenuItem
        Me.MnuOnStartup = New System.Windows.Forms.MenuItem
        Me.MnuStartEmpty = New System.Windows.Forms.MenuItem
        Me.MnuStartNew = New System.Windows.Forms.MenuItem
        Me.MnuStartLoadLast = New System.Windows.Forms.MenuItem
        Me.MnuStartWizard = New System.Windows.Forms.MenuItem
        Me.R20BatchConvrtMnu = New System.Windows.Forms.MenuItem
        Me.HistoryCompilerMnu = New System.Windows.Forms.MenuItem
        Me.MnuD4Tools = New System.Windows.Forms.MenuItem
        Me.MnuSaveWheelMap = New System.Windows.Forms.MenuItem
        Me.ClrReadOnlyFlag = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.VSSCheckOutIn = New System.Windows.Forms.MenuItem
        Me.VSSUndo = New System.Windows.Forms.MenuItem
        Me.VSSGetLatest = New System.Windows.Forms.MenuItem
        Me.VSSAddLabel = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.VSSProperties = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.HelpMnu = New System.Windows.Forms.MenuItem
        Me.QuickStartGuideMenu = New System.Windows.Forms.MenuItem
        Me.QuickStartGuideSeparator = New System.Windows.Forms.MenuItem
        Me.AboutMnu = New System.Windows.Forms.MenuItem
        Me.FixtureTree = New System.Windows.Forms.TreeView
        Me.FixtureImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.ViewTabPages = New System.Windows.Forms.TabControl
        Me.PropertiesTab = New System.Windows.Forms.TabPage
        Me.PropertiesTabSplitContainer = New System.Windows.Forms.SplitContainer
        Me.Picker = New System.Windows.Forms.TabControl
        Me.AttributeTab = New System.Windows.Forms.TabPage
        Me.AttributeList = New System.Windows.Forms.ListView
        Me.FunctionTab = New System.Windows.Forms.TabPage
        Me.FunctionPicker = New System.Windows.Forms.TabControl
        Me.ITab = New System.Windows.Forms.TabPage
        Me.ILst = New System.Windows.Forms.ListView
        Me.PTab = New System.Windows.Forms.TabPage
        Me.PLst = New System.Windows.Forms.ListView
        Me.CTab = New System.Windows.Forms.TabPage
        Me.CLst = New System.Windows.Forms.ListView
        Me.GTab = New System.Windows.Forms.TabPage
        Me.GLst = New System.Windows.Forms.ListView
        Me.BTab = New System.Windows.Forms.TabPage
        Me.BLst = New System.Windows.Forms.ListView
        Me.ETab = New System.Windows.Forms.TabPage
        Me.ELst = New System.Windows.Forms.ListView
        Me.STab = New System.Windows.Forms.TabPage
        Me.SLst = New System.Windows.Forms.ListView
        Me.CreatedTab = New System.Windows.Forms.TabPage
        Me.CreatedList = New System.Windows.Forms.ListView
        Me.CurrentFuncTab = New System.Windows.Forms.TabPage
        Me.CurrentFuncLst = New System.Windows.Forms.ListView
        Me.HistoryTab = New System.Windows.Forms.TabPage
        Me.HistoriesList = New System.Windows.Forms.ListView
        Me.ModeTab = New System.Windows.Forms.TabPage
        Me.ModesList = New System.Windows.Forms.ListView
        Me.MacroTab = New System.Windows.Forms.TabPage
        Me.BtnAutoMacro = New System.Windows.Forms.Button
        Me.MacroList = New System.Windows.Forms.ListView
        Me.PalettesTab = New System.Windows.Forms.TabPage
        Me.AutoPaletteBtn = New System.Windows.Forms.Button
        Me.PalettesLst = New System.Windows.Forms.ListView
        Me.PhysicalTab = New System.Windows.Forms.TabPage
        Me.PhysicalList = New System.Windows.Forms.ListView
        Me.SwatchTab = New System.Windows.Forms.TabPage
        Me.SwatchEditor = New Weltezo.Personality.Builder.Editors.SwatchEditor
        Me.PropertyGrid = New System.Windows.Forms.PropertyGrid
        Me.CurrentProperty = New System.Windows.Forms.Label
        Me.ValueTab = New System.Windows.Forms.TabPage
        Me.btn_StartFromEnd = New System.Windows.Forms.Button
        Me.btn_EndFromStart = New System.Windows.Forms.Button
        Me.btn_LinePad = New System.Windows.Forms.Button
        Me.AssignBut = New System.Windows.Forms.Button
        Me.AssignEnd = New System.Windows.Forms.TextBox
        Me.AssignStart = New System.Windows.Forms.TextBox
        Me.AssignOneChk = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ValuesGrd = New System.Windows.Forms.DataGrid
        Me.ChannelsTab = New System.Windows.Forms.TabPage
        Me.ChannelsCompatibilityAttributesCheck = New System.Windows.Forms.CheckBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.AutoAssignBut = New System.Windows.Forms.Button
        Me.ChannelsGrd = New System.Windows.Forms.DataGrid
        Me.WheelMappingTab = New System.Windows.Forms.TabPage
        Me.WheelMappingTabForm = New System.Windows.Forms.TabControl
        Me.WheelTab = New System.Windows.Forms.TabPage
        Me.WheelCompatibilityAttributesCheck = New System.Windows.Forms.CheckBox
        Me.CustomChk = New System.Windows.Forms.CheckBox
        Me.FilterOnOff = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.WMUnassigned = New System.Windows.Forms.ListBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.WMPage = New System.Windows.Forms.NumericUpDown
        Me.WMControl3 = New System.Windows.Forms.ListBox
        Me.WMControl2 = New System.Windows.Forms.ListBox
        Me.WMControl1 = New System.Windows.Forms.ListBox
        Me.WMSpecial3 = New System.Windows.Forms.ListBox
        Me.WMSpecial2 = New System.Windows.Forms.ListBox
        Me.WMSpecial1 = New System.Windows.Forms.ListBox
        Me.WMEffect3 = New System.Windows.Forms.ListBox
        Me.WMEffect2 = New System.Windows.Forms.ListBox
        Me.WMEffect1 = New System.Windows.Forms.ListBox
        Me.WMBeam3 = New System.Windows.Forms.ListBox
        Me.WMBeam2 = New System.Windows.Forms.ListBox
        Me.WMBeam1 = New System.Windows.Forms.ListBox
        Me.WMGobo_23 = New System.Windows.Forms.ListBox
        Me.WMGobo_22 = New System.Windows.Forms.ListBox
        Me.WMGobo_21 = New System.Windows.Forms.ListBox
        Me.WMGobo_13 = New System.Windows.Forms.ListBox
        Me.WMGobo_12 = New System.Windows.Forms.ListBox
        Me.WMGobo_11 = New System.Windows.Forms.ListBox
        Me.WMColour_Mix3 = New System.Windows.Forms.ListBox
        Me.WMColour_Mix2 = New System.Windows.Forms.ListBox
        Me.WMColour_Mix1 = New System.Windows.Forms.ListBox
        Me.WMColour3 = New System.Windows.Forms.ListBox
        Me.WMColour2 = New System.Windows.Forms.ListBox
        Me.WMColour1 = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.WMIntensity3 = New System.Windows.Forms.ListBox
        Me.WMIntensity2 = New System.Windows.Forms.ListBox
        Me.WMIntensity1 = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.WMTilt = New System.Windows.Forms.ListBox
        Me.WMPan = New System.Windows.Forms.ListBox
        Me.WMDimmer = New System.Windows.Forms.ListBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.PWheelTab = New System.Windows.Forms.TabPage
        Me.classicWheelGrid = New System.Windows.Forms.TableLayoutPanel
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.PearlDetailsCap = New System.Windows.Forms.Label
        Me.PearlDetailsGrd = New System.Windows.Forms.PropertyGrid
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.PearlFilterOnOff = New System.Windows.Forms.CheckBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.PWM_B4_W1 = New System.Windows.Forms.ListBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.PWM_B10_W2 = New System.Windows.Forms.ListBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.PWM_B10_W1 = New System.Windows.Forms.ListBox
        Me.PWM_B1_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B9_W2 = New System.Windows.Forms.ListBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.PWM_B1_W1 = New System.Windows.Forms.ListBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.PWM_B9_W1 = New System.Windows.Forms.ListBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.PWM_B8_W2 = New System.Windows.Forms.ListBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.PWM_B7_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B8_W1 = New System.Windows.Forms.ListBox
        Me.PWM_B6_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B2_W1 = New System.Windows.Forms.ListBox
        Me.PWM_B2_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B7_W1 = New System.Windows.Forms.ListBox
        Me.PWM_B3_W1 = New System.Windows.Forms.ListBox
        Me.PWM_B3_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B6_W1 = New System.Windows.Forms.ListBox
        Me.PWM_B4_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B5_W2 = New System.Windows.Forms.ListBox
        Me.PWM_B5_W1 = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PWMPage = New System.Windows.Forms.NumericUpDown
        Me.Label23 = New System.Windows.Forms.Label
        Me.PWM_Unassigned = New System.Windows.Forms.ListBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.LocateTab = New System.Windows.Forms.TabPage
        Me.LocateRdo5 = New System.Windows.Forms.RadioButton
        Me.LocateRdo4 = New System.Windows.Forms.RadioButton
        Me.Label37 = New System.Windows.Forms.Label
        Me.LocateRdo3 = New System.Windows.Forms.RadioButton
        Me.LocateRdo2 = New System.Windows.Forms.RadioButton
        Me.LocateRdo1 = New System.Windows.Forms.RadioButton
        Me.LocatesGrd = New System.Windows.Forms.DataGrid
        Me.CellsTab = New System.Windows.Forms.TabPage
        Me.CellTabSplitContainer = New System.Windows.Forms.SplitContainer
        Me.CellsGrd = New System.Windows.Forms.DataGrid
        Me.CellTabDeleteBtn = New System.Windows.Forms.Button
        Me.CellTabAddBtn = New System.Windows.Forms.Button
        Me.CellTabAttributeLinkCheck = New System.Windows.Forms.CheckBox
        Me.CellTabCountEdt = New System.Windows.Forms.NumericUpDown
        Me.CellTabModeCombo = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.CellTabCountLbl = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.CellTabModeLbl = New System.Windows.Forms.Label
        Me.SwatchImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.FunctionRangeContext = New System.Windows.Forms.ContextMenu
        Me.FRCDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.FRCCut = New System.Windows.Forms.MenuItem
        Me.FRCCopy = New System.Windows.Forms.MenuItem
        Me.FRCPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.FRCLocate = New System.Windows.Forms.MenuItem
        Me.FRCLocate_0 = New System.Windows.Forms.MenuItem
        Me.FRCLocate_50 = New System.Windows.Forms.MenuItem
        Me.FRCLocate_100 = New System.Windows.Forms.MenuItem
        Me.FRCLocate_Other = New System.Windows.Forms.MenuItem
        Me.FRCPower = New System.Windows.Forms.MenuItem
        Me.FRCPowerOn_0 = New System.Windows.Forms.MenuItem
        Me.FRCPowerOn_50 = New System.Windows.Forms.MenuItem
        Me.FRCPowerOn_100 = New System.Windows.Forms.MenuItem
        Me.FRCPowerOn_Other = New System.Windows.Forms.MenuItem
        Me.FRCHighlight = New System.Windows.Forms.MenuItem
        Me.FRCHighlight_0 = New System.Windows.Forms.MenuItem
        Me.FRCHighlight_50 = New System.Windows.Forms.MenuItem
        Me.FRCHighlight_100 = New System.Windows.Forms.MenuItem
        Me.FRCHighlight_Other = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.FRCHighlight_Remove = New System.Windows.Forms.MenuItem
        Me.FRCLowlight = New System.Windows.Forms.MenuItem
        Me.FRCLowlight_0 = New System.Windows.Forms.MenuItem
        Me.FRCLowlight_50 = New System.Windows.Forms.MenuItem
        Me.FRCLowlight_100 = New System.Windows.Forms.MenuItem
        Me.FRCLowlight_Other = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.FRCLowlight_Remove = New System.Windows.Forms.MenuItem
        Me.FRCClear = New System.Windows.Forms.MenuItem
        Me.FRCClear_0 = New System.Windows.Forms.MenuItem
        Me.FRCClear_50 = New System.Windows.Forms.MenuItem
        Me.FRCClear_100 = New System.Windows.Forms.MenuItem
        Me.FRCClear_Other = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.FRCClear_Remove = New System.Windows.Forms.MenuItem
        Me.GenericContext = New System.Windows.Forms.ContextMenu
        Me.GRemove = New System.Windows.Forms.MenuItem
        Me.AttributeContext = New System.Windows.Forms.ContextMenu
        Me.AttrPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.AttrRemove = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.AddCondition = New System.Windows.Forms.MenuItem
        Me.MacroContext = New System.Windows.Forms.ContextMenu
        Me.MacroAddPalettePop = New System.Windows.Forms.MenuItem
        Me.MacroRemovePop = New System.Windows.Forms.MenuItem
        Me.ModeContext = New System.Windows.Forms.ContextMenu
        Me.ModeRemove = New System.Windows.Forms.MenuItem
        Me.ModeOffset = New System.Windows.Forms.MenuItem
        Me.ColorPicker = New System.Windows.Forms.ColorDialog
        Me.MyHelp = New System.Windows.Forms.HelpProvider
        Me.FunctionContext = New System.Windows.Forms.ContextMenu
        Me.FCCut = New System.Windows.Forms.MenuItem
        Me.FCCopy = New System.Windows.Forms.MenuItem
        Me.FCPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.FCDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.FCLocate = New System.Windows.Forms.MenuItem
        Me.FCPowerOn = New System.Windows.Forms.MenuItem
        Me.FCHighlight = New System.Windows.Forms.MenuItem
        Me.FCLowlight = New System.Windows.Forms.MenuItem
        Me.FCClear = New System.Windows.Forms.MenuItem
        Me.ConditionContext = New System.Windows.Forms.ContextMenu
        Me.CCPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.CCDelete = New System.Windows.Forms.MenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.LoadingLbl = New System.Windows.Forms.ToolStripStatusLabel
        Me.FileLoadProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.MainSplitContainer = New System.Windows.Forms.SplitContainer
        Me.DefaultImages = New System.Windows.Forms.ImageList(Me.components)
        Me.CellContext = New System.Windows.Forms.ContextMenu
        Me.DeleteCellMenuItem = New System.Windows.Forms.MenuItem
        Me.AddLinkMenuItem = New System.Windows.Forms.MenuItem
        Me.CellLayoutGrid1 = New Personality_Builder.CellLayoutGrid
        Me.ViewTabPages.SuspendLayout()
        Me.PropertiesTab.SuspendLayout()
        CType(Me.PropertiesTabSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PropertiesTabSplitContainer.Panel1.SuspendLayout()
        Me.PropertiesTabSplitContainer.Panel2.SuspendLayout()
        Me.PropertiesTabSplitContainer.SuspendLayout()
        Me.Picker.SuspendLayout()
        Me.AttributeTab.SuspendLayout()
        Me.FunctionTab.SuspendLayout()
        Me.FunctionPicker.SuspendLayout()
        Me.ITab.SuspendLayout()
        Me.PTab.SuspendLayout()
        Me.CTab.SuspendLayout()
        Me.GTab.SuspendLayout()
        Me.BTab.SuspendLayout()
        Me.ETab.SuspendLayout()
        Me.STab.SuspendLayout()
        Me.CreatedTab.SuspendLayout()
        Me.CurrentFuncTab.SuspendLayout()
        Me.HistoryTab.SuspendLayout()
        Me.ModeTab.SuspendLayout()
        Me.MacroTab.SuspendLayout()
        Me.PalettesTab.SuspendLayout()
        Me.PhysicalTab.SuspendLayout()
        Me.SwatchTab.SuspendLayout()
        Me.ValueTab.SuspendLayout()
        CType(Me.ValuesGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ChannelsTab.SuspendLayout()
        CType(Me.ChannelsGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WheelMappingTab.SuspendLayout()
        Me.WheelMappingTabForm.SuspendLayout()
        Me.WheelTab.SuspendLayout()
        CType(Me.WMPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PWheelTab.SuspendLayout()
        Me.classicWheelGrid.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PWMPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LocateTab.SuspendLayout()
        CType(Me.LocatesGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CellsTab.SuspendLayout()
        CType(Me.CellTabSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CellTabSplitContainer.Panel1.SuspendLayout()
        Me.CellTabSplitContainer.Panel2.SuspendLayout()
        Me.CellTabSplitContainer.SuspendLayout()
        CType(Me.CellsGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CellTabCountEdt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplitContainer.Panel1.SuspendLayout()
        Me.MainSplitContainer.Panel2.SuspendLayout()
        Me.MainSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMnu, Me.MenuItem6, Me.MenuItem18, Me.DebugMnu, Me.ToolsMnu, Me.MenuItem8, Me.MenuItem5})
        '
        'FileMnu
        '
        Me.FileMnu.Index = 0
        Me.FileMnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem4, Me.FileCloseMnu, Me.MenuItem12, Me.MenuItem3, Me.MenuSaveAs, Me.MenuSaveLibrary, Me.MenuItem1, Me.MenuGenR20s, Me.MenuItem16, Me.MenuItem15, Me.MenuItem14, Me.MenuRecentSep, Me.MenuItem13, Me.FileExitMnu})
        Me.FileMnu.Text = "&File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.MenuItem2.Text = "&New"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuItem4.Text = "&Open"
        '
        'FileCloseMnu
        '
        Me.FileCloseMnu.Index = 2
        Me.FileCloseMnu.Text = "&Close"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuItem3.Text = "&Save"
        '
        'MenuSaveAs
        '
        Me.MenuSaveAs.Index = 5
        Me.MenuSaveAs.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MenuSaveAs.Text = "Save &As"
        '
        'MenuSaveLibrary
        '
        Me.MenuSaveLibrary.Index = 6
        Me.MenuSaveLibrary.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.MenuSaveLibrary.Text = "Save to &Fixture Library"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 7
        Me.MenuItem1.Text = "-"
        '
        'MenuGenR20s
        '
        Me.MenuGenR20s.Index = 8
        Me.MenuGenR20s.Text = "&Generate R20 Files..."
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 9
        Me.MenuItem16.Text = "-"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 10
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ExpPearlMapping})
        Me.MenuItem15.Text = "&Export"
        '
        'ExpPearlMapping
        '
        Me.ExpPearlMapping.Index = 0
        Me.ExpPearlMapping.Text = "&Pearl Mapping"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 11
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ImpPearlMapping})
        Me.MenuItem14.Text = "&Import"
        '
        'ImpPearlMapping
        '
        Me.ImpPearlMapping.Index = 0
        Me.ImpPearlMapping.Text = "&Pearl Mapping"
        '
        'MenuRecentSep
        '
        Me.MenuRecentSep.Index = 12
        Me.MenuRecentSep.Text = "-"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 13
        Me.MenuItem13.Text = "-"
        '
        'FileExitMnu
        '
        Me.FileExitMnu.Index = 14
        Me.FileExitMnu.Text = "E&xit"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.EUndo, Me.ERedo, Me.MenuItem7, Me.ECut, Me.ECopy, Me.EPaste, Me.EDelete})
        Me.MenuItem6.Text = "&Edit"
        '
        'EUndo
        '
        Me.EUndo.Enabled = False
        Me.EUndo.Index = 0
        Me.EUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.EUndo.Text = "&Undo"
        '
        'ERedo
        '
        Me.ERedo.Enabled = False
        Me.ERedo.Index = 1
        Me.ERedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.ERedo.Text = "&Redo"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'ECut
        '
        Me.ECut.Index = 3
        Me.ECut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.ECut.Text = "Cu&t"
        '
        'ECopy
        '
        Me.ECopy.Index = 4
        Me.ECopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.ECopy.Text = "&Copy"
        '
        'EPaste
        '
        Me.EPaste.Index = 5
        Me.EPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.EPaste.Text = "&Paste"
        '
        'EDelete
        '
        Me.EDelete.Index = 6
        Me.EDelete.Text = "&Delete"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 2
        Me.MenuItem18.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.VProperties, Me.VDMXValues, Me.VChannels, Me.VWheelMapping, Me.VLocateValues, Me.VCells})
        Me.MenuItem18.Text = "&View"
        '
        'VProperties
        '
        Me.VProperties.Index = 0
        Me.VProperties.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Me.VProperties.Text = "&Properties"
        '
        'VDMXValues
        '
        Me.VDMXValues.Index = 1
        Me.VDMXValues.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        Me.VDMXValues.Text = "&DMX Values"
        '
        'VChannels
        '
        Me.VChannels.Index = 2
        Me.VChannels.Shortcut = System.Windows.Forms.Shortcut.Ctrl3
        Me.VChannels.Text = "&Channels"
        '
        'VWheelMapping
        '
        Me.VWheelMapping.Index = 3
        Me.VWheelMapping.Shortcut = System.Windows.Forms.Shortcut.Ctrl4
        Me.VWheelMapping.Text = "&Wheel Mapping"
        '
        'VLocateValues
        '
        Me.VLocateValues.Index = 4
        Me.VLocateValues.Shortcut = System.Windows.Forms.Shortcut.Ctrl5
        Me.VLocateValues.Text = "&Locate Values"
        '
        'VCells
        '
        Me.VCells.Index = 5
        Me.VCells.Shortcut = System.Windows.Forms.Shortcut.Ctrl6
        Me.VCells.Text = "&Sub Fixture Cells"
        '
        'DebugMnu
        '
        Me.DebugMnu.Index = 3
        Me.DebugMnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.DbgStart, Me.DbgReload, Me.DbgStop})
        Me.DebugMnu.Text = "&Debug"
        '
        'DbgStart
        '
        Me.DbgStart.Index = 0
        Me.DbgStart.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.DbgStart.Text = "&Start"
        '
        'DbgReload
        '
        Me.DbgReload.Enabled = False
        Me.DbgReload.Index = 1
        Me.DbgReload.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF5
        Me.DbgReload.Text = "&Reload"
        '
        'DbgStop
        '
        Me.DbgStop.Enabled = False
        Me.DbgStop.Index = 2
        Me.DbgStop.Shortcut = System.Windows.Forms.Shortcut.ShiftF5
        Me.DbgStop.Text = "St&op"
        '
        'ToolsMnu
        '
        Me.ToolsMnu.Index = 4
        Me.ToolsMnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuDmxValues, Me.MnuOnStartup, Me.R20BatchConvrtMnu, Me.HistoryCompilerMnu, Me.MnuD4Tools, Me.MnuSaveWheelMap, Me.ClrReadOnlyFlag})
        Me.ToolsMnu.Text = "&Tools"
        '
        'MnuDmxValues
        '
        Me.MnuDmxValues.Index = 0
        Me.MnuDmxValues.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.DVDecimal, Me.DV8Decimal, Me.DVPercentage, Me.DVHex})
        Me.MnuDmxValues.Text = "&DMX Values"
        '
        'DVDecimal
        '
        Me.DVDecimal.Index = 0
        Me.DVDecimal.RadioCheck = True
        Me.DVDecimal.Text = "&Decimal"
        '
        'DV8Decimal
        '
        Me.DV8Decimal.Index = 1
        Me.DV8Decimal.RadioCheck = True
        Me.DV8Decimal.Text = "&8 Bit Decimal"
        '
        'DVPercentage
        '
        Me.DVPercentage.Index = 2
        Me.DVPercentage.RadioCheck = True
        Me.DVPercentage.Text = "&Percentage"
        '
        'DVHex
        '
        Me.DVHex.Index = 3
        Me.DVHex.RadioCheck = True
        Me.DVHex.Text = "&Hexadecimal"
        '
        'MnuOnStartup
        '
        Me.MnuOnStartup.Index = 1
        Me.MnuOnStartup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuStartEmpty, Me.MnuStartNew, Me.MnuStartLoadLast, Me.MnuStartWizard})
        Me.MnuOnStartup.Text = "On &Startup"
        '
        'MnuStartEmpty
        '
        Me.MnuStartEmpty.Index = 0
        Me.MnuStartEmpty.RadioCheck = True
        Me.MnuStartEmpty.Tag = "0"
        Me.MnuStartEmpty.Text = "Do &Nothing"
        '
        'MnuStartNew
        '
        Me.MnuStartNew.Index = 1
        Me.MnuStartNew.RadioCheck = True
        Me.MnuStartNew.Tag = "1"
        Me.MnuStartNew.Text = "Create &New"
        '
        'MnuStartLoadLast
        '
        Me.MnuStartLoadLast.Index = 2
        Me.MnuStartLoadLast.RadioCheck = True
        Me.MnuStartLoadLast.Tag = "2"
        Me.MnuStartLoadLast.Text = "Load &Previous"
        '
        'MnuStartWizard
        '
        Me.MnuStartWizard.Index = 3
        Me.MnuStartWizard.RadioCheck = True
        Me.MnuStartWizard.Tag = "3"
        Me.MnuStartWizard.Text = "&Wizard"
        '
        'R20BatchConvrtMnu
        '
        Me.R20BatchConvrtMnu.Index = 2
        Me.R20BatchConvrtMnu.Text = "&R20 Batch Converter"
        '
        'HistoryCompilerMnu
        '
        Me.HistoryCompilerMnu.Index = 3
        Me.HistoryCompilerMnu.Text = "&History Compiler"
        '
        'MnuD4Tools
        '
        Me.MnuD4Tools.Index = 4
        Me.MnuD4Tools.Text = "D&4 Tools (Analyser)"
        '
        'MnuSaveWheelMap
        '
        Me.MnuSaveWheelMap.Index = 5
        Me.MnuSaveWheelMap.Text = "Save Pearl &Wheel Mapping"
        '
        'ClrReadOnlyFlag
        '
        Me.ClrReadOnlyFlag.Enabled = False
        Me.ClrReadOnlyFlag.Index = 6
        Me.ClrReadOnlyFlag.Text = "&Clear Read Only Flag"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 5
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.VSSCheckOutIn, Me.VSSUndo, Me.VSSGetLatest, Me.VSSAddLabel, Me.MenuItem11, Me.VSSProperties})
        Me.MenuItem8.Text = "&Source Control"
        '
        'VSSCheckOutIn
        '
        Me.VSSCheckOutIn.Enabled = False
        Me.VSSCheckOutIn.Index = 0
        Me.VSSCheckOutIn.Text = "Check &Out"
        '
        'VSSUndo
        '
        Me.VSSUndo.Enabled = False
        Me.VSSUndo.Index = 1
        Me.VSSUndo.Text = "&Undo Checkout"
        '
        'VSSGetLatest
        '
        Me.VSSGetLatest.Enabled = False
        Me.VSSGetLatest.Index = 2
        Me.VSSGetLatest.Text = "Get &Latest"
        '
        'VSSAddLabel
        '
        Me.VSSAddLabel.Enabled = False
        Me.VSSAddLabel.Index = 3
        Me.VSSAddLabel.Text = "&Add Label"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 4
        Me.MenuItem11.Text = "-"
        '
        'VSSProperties
        '
        Me.VSSProperties.Index = 5
        Me.VSSProperties.Text = "&Properties"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 6
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HelpMnu, Me.QuickStartGuideMenu, Me.QuickStartGuideSeparator, Me.AboutMnu})
        Me.MenuItem5.Text = "&Help"
        '
        'HelpMnu
        '
        Me.HelpMnu.Index = 0
        Me.HelpMnu.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.HelpMnu.Text = "&Help Topics"
        '
        'QuickStartGuideMenu
        '
        Me.QuickStartGuideMenu.Enabled = False
        Me.QuickStartGuideMenu.Index = 1
        Me.QuickStartGuideMenu.Shortcut = System.Windows.Forms.Shortcut.AltF1
        Me.QuickStartGuideMenu.Text = "&Quick Start Guide"
        Me.QuickStartGuideMenu.Visible = False
        '
        'QuickStartGuideSeparator
        '
        Me.QuickStartGuideSeparator.Enabled = False
        Me.QuickStartGuideSeparator.Index = 2
        Me.QuickStartGuideSeparator.Text = "-"
        Me.QuickStartGuideSeparator.Visible = False
        '
        'AboutMnu
        '
        Me.AboutMnu.Index = 3
        Me.AboutMnu.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        Me.AboutMnu.ShowShortcut = False
        Me.AboutMnu.Text = "&About"
        '
        'FixtureTree
        '
        Me.FixtureTree.AllowDrop = True
        Me.FixtureTree.BackColor = System.Drawing.Color.White
        Me.FixtureTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FixtureTree.FullRowSelect = True
        Me.FixtureTree.HideSelection = False
        Me.FixtureTree.ImageIndex = 0
        Me.FixtureTree.ImageList = Me.FixtureImages
        Me.FixtureTree.LabelEdit = True
        Me.FixtureTree.Location = New System.Drawing.Point(0, 0)
        Me.FixtureTree.Name = "FixtureTree"
        Me.FixtureTree.SelectedImageIndex = 0
        Me.FixtureTree.Size = New System.Drawing.Size(248, 242)
        Me.FixtureTree.TabIndex = 0
        '
        'FixtureImages
        '
        Me.FixtureImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.FixtureImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.FixtureImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'SaveFileDlg
        '
        Me.SaveFileDlg.DefaultExt = "d4"
        Me.SaveFileDlg.Filter = "D4 Personality|*.d4|Azure/Pearl/Sapphire Personality|*.R20|Weltezo Visualiser Ex" & _
            "tension|*.vis"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.DefaultExt = "d4"
        Me.OpenFileDlg.Filter = "D4 Personality|*.d4|R20 Personality|*.r20;*.R20"
        '
        'ViewTabPages
        '
        Me.ViewTabPages.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.ViewTabPages.Controls.Add(Me.PropertiesTab)
        Me.ViewTabPages.Controls.Add(Me.ValueTab)
        Me.ViewTabPages.Controls.Add(Me.ChannelsTab)
        Me.ViewTabPages.Controls.Add(Me.WheelMappingTab)
        Me.ViewTabPages.Controls.Add(Me.LocateTab)
        Me.ViewTabPages.Controls.Add(Me.CellsTab)
        Me.ViewTabPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ViewTabPages.Location = New System.Drawing.Point(0, 0)
        Me.ViewTabPages.Name = "ViewTabPages"
        Me.ViewTabPages.SelectedIndex = 0
        Me.ViewTabPages.Size = New System.Drawing.Size(460, 242)
        Me.ViewTabPages.TabIndex = 0
        '
        'PropertiesTab
        '
        Me.PropertiesTab.Controls.Add(Me.PropertiesTabSplitContainer)
        Me.PropertiesTab.Location = New System.Drawing.Point(4, 4)
        Me.PropertiesTab.Name = "PropertiesTab"
        Me.PropertiesTab.Size = New System.Drawing.Size(452, 216)
        Me.PropertiesTab.TabIndex = 0
        Me.PropertiesTab.Text = "Properties"
        '
        'PropertiesTabSplitContainer
        '
        Me.PropertiesTabSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertiesTabSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.PropertiesTabSplitContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.PropertiesTabSplitContainer.Name = "PropertiesTabSplitContainer"
        Me.PropertiesTabSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'PropertiesTabSplitContainer.Panel1
        '
        Me.PropertiesTabSplitContainer.Panel1.Controls.Add(Me.Picker)
        Me.PropertiesTabSplitContainer.Panel1MinSize = 100
        '
        'PropertiesTabSplitContainer.Panel2
        '
        Me.PropertiesTabSplitContainer.Panel2.Controls.Add(Me.PropertyGrid)
        Me.PropertiesTabSplitContainer.Panel2.Controls.Add(Me.CurrentProperty)
        Me.PropertiesTabSplitContainer.Panel2MinSize = 100
        Me.PropertiesTabSplitContainer.Size = New System.Drawing.Size(452, 216)
        Me.PropertiesTabSplitContainer.SplitterDistance = 100
        Me.PropertiesTabSplitContainer.SplitterWidth = 3
        Me.PropertiesTabSplitContainer.TabIndex = 3
        '
        'Picker
        '
        Me.Picker.Controls.Add(Me.AttributeTab)
        Me.Picker.Controls.Add(Me.FunctionTab)
        Me.Picker.Controls.Add(Me.CreatedTab)
        Me.Picker.Controls.Add(Me.CurrentFuncTab)
        Me.Picker.Controls.Add(Me.HistoryTab)
        Me.Picker.Controls.Add(Me.ModeTab)
        Me.Picker.Controls.Add(Me.MacroTab)
        Me.Picker.Controls.Add(Me.PalettesTab)
        Me.Picker.Controls.Add(Me.PhysicalTab)
        Me.Picker.Controls.Add(Me.SwatchTab)
        Me.Picker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Picker.ImageList = Me.FixtureImages
        Me.Picker.Location = New System.Drawing.Point(0, 0)
        Me.Picker.Name = "Picker"
        Me.Picker.SelectedIndex = 0
        Me.Picker.Size = New System.Drawing.Size(452, 100)
        Me.Picker.TabIndex = 1
        '
        'AttributeTab
        '
        Me.AttributeTab.Controls.Add(Me.AttributeList)
        Me.AttributeTab.Location = New System.Drawing.Point(4, 23)
        Me.AttributeTab.Name = "AttributeTab"
        Me.AttributeTab.Size = New System.Drawing.Size(444, 73)
        Me.AttributeTab.TabIndex = 0
        Me.AttributeTab.Text = "Attributes"
        Me.AttributeTab.UseVisualStyleBackColor = True
        '
        'AttributeList
        '
        Me.AttributeList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttributeList.Location = New System.Drawing.Point(0, 0)
        Me.AttributeList.Name = "AttributeList"
        Me.AttributeList.Size = New System.Drawing.Size(444, 73)
        Me.AttributeList.SmallImageList = Me.FixtureImages
        Me.AttributeList.TabIndex = 0
        Me.AttributeList.UseCompatibleStateImageBehavior = False
        Me.AttributeList.View = System.Windows.Forms.View.SmallIcon
        '
        'FunctionTab
        '
        Me.FunctionTab.Controls.Add(Me.FunctionPicker)
        Me.FunctionTab.Location = New System.Drawing.Point(4, 23)
        Me.FunctionTab.Name = "FunctionTab"
        Me.FunctionTab.Size = New System.Drawing.Size(444, 73)
        Me.FunctionTab.TabIndex = 1
        Me.FunctionTab.Text = "Functions"
        Me.FunctionTab.UseVisualStyleBackColor = True
        Me.FunctionTab.Visible = False
        '
        'FunctionPicker
        '
        Me.FunctionPicker.Controls.Add(Me.ITab)
        Me.FunctionPicker.Controls.Add(Me.PTab)
        Me.FunctionPicker.Controls.Add(Me.CTab)
        Me.FunctionPicker.Controls.Add(Me.GTab)
        Me.FunctionPicker.Controls.Add(Me.BTab)
        Me.FunctionPicker.Controls.Add(Me.ETab)
        Me.FunctionPicker.Controls.Add(Me.STab)
        Me.FunctionPicker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FunctionPicker.Location = New System.Drawing.Point(0, 0)
        Me.FunctionPicker.Name = "FunctionPicker"
        Me.FunctionPicker.SelectedIndex = 0
        Me.FunctionPicker.Size = New System.Drawing.Size(444, 73)
        Me.FunctionPicker.TabIndex = 2
        '
        'ITab
        '
        Me.ITab.Controls.Add(Me.ILst)
        Me.ITab.Location = New System.Drawing.Point(4, 22)
        Me.ITab.Name = "ITab"
        Me.ITab.Size = New System.Drawing.Size(436, 47)
        Me.ITab.TabIndex = 0
        Me.ITab.Text = "Intensity"
        '
        'ILst
        '
        Me.ILst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ILst.Location = New System.Drawing.Point(0, 0)
        Me.ILst.Name = "ILst"
        Me.ILst.Size = New System.Drawing.Size(436, 47)
        Me.ILst.SmallImageList = Me.FixtureImages
        Me.ILst.TabIndex = 0
        Me.ILst.UseCompatibleStateImageBehavior = False
        Me.ILst.View = System.Windows.Forms.View.SmallIcon
        '
        'PTab
        '
        Me.PTab.Controls.Add(Me.PLst)
        Me.PTab.Location = New System.Drawing.Point(4, 22)
        Me.PTab.Name = "PTab"
        Me.PTab.Size = New System.Drawing.Size(436, 80)
        Me.PTab.TabIndex = 1
        Me.PTab.Text = "Pan/Tilt"
        '
        'PLst
        '
        Me.PLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PLst.Location = New System.Drawing.Point(0, 0)
        Me.PLst.Name = "PLst"
        Me.PLst.Size = New System.Drawing.Size(436, 80)
        Me.PLst.SmallImageList = Me.FixtureImages
        Me.PLst.TabIndex = 0
        Me.PLst.UseCompatibleStateImageBehavior = False
        Me.PLst.View = System.Windows.Forms.View.SmallIcon
        '
        'CTab
        '
        Me.CTab.Controls.Add(Me.CLst)
        Me.CTab.Location = New System.Drawing.Point(4, 22)
        Me.CTab.Name = "CTab"
        Me.CTab.Size = New System.Drawing.Size(436, 80)
        Me.CTab.TabIndex = 2
        Me.CTab.Text = "Colour"
        '
        'CLst
        '
        Me.CLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CLst.Location = New System.Drawing.Point(0, 0)
        Me.CLst.Name = "CLst"
        Me.CLst.Size = New System.Drawing.Size(436, 80)
        Me.CLst.SmallImageList = Me.FixtureImages
        Me.CLst.TabIndex = 0
        Me.CLst.UseCompatibleStateImageBehavior = False
        Me.CLst.View = System.Windows.Forms.View.SmallIcon
        '
        'GTab
        '
        Me.GTab.Controls.Add(Me.GLst)
        Me.GTab.Location = New System.Drawing.Point(4, 22)
        Me.GTab.Name = "GTab"
        Me.GTab.Size = New System.Drawing.Size(436, 80)
        Me.GTab.TabIndex = 3
        Me.GTab.Text = "Gobo"
        '
        'GLst
        '
        Me.GLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GLst.Location = New System.Drawing.Point(0, 0)
        Me.GLst.Name = "GLst"
        Me.GLst.Size = New System.Drawing.Size(436, 80)
        Me.GLst.SmallImageList = Me.FixtureImages
        Me.GLst.TabIndex = 0
        Me.GLst.UseCompatibleStateImageBehavior = False
        Me.GLst.View = System.Windows.Forms.View.SmallIcon
        '
        'BTab
        '
        Me.BTab.Controls.Add(Me.BLst)
        Me.BTab.Location = New System.Drawing.Point(4, 22)
        Me.BTab.Name = "BTab"
        Me.BTab.Size = New System.Drawing.Size(436, 80)
        Me.BTab.TabIndex = 4
        Me.BTab.Text = "Beam"
        '
        'BLst
        '
        Me.BLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BLst.Location = New System.Drawing.Point(0, 0)
        Me.BLst.Name = "BLst"
        Me.BLst.Size = New System.Drawing.Size(436, 80)
        Me.BLst.SmallImageList = Me.FixtureImages
        Me.BLst.TabIndex = 0
        Me.BLst.UseCompatibleStateImageBehavior = False
        Me.BLst.View = System.Windows.Forms.View.SmallIcon
        '
        'ETab
        '
        Me.ETab.Controls.Add(Me.ELst)
        Me.ETab.Location = New System.Drawing.Point(4, 22)
        Me.ETab.Name = "ETab"
        Me.ETab.Size = New System.Drawing.Size(436, 80)
        Me.ETab.TabIndex = 5
        Me.ETab.Text = "Effect"
        '
        'ELst
        '
        Me.ELst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ELst.Location = New System.Drawing.Point(0, 0)
        Me.ELst.Name = "ELst"
        Me.ELst.Size = New System.Drawing.Size(436, 80)
        Me.ELst.SmallImageList = Me.FixtureImages
        Me.ELst.TabIndex = 0
        Me.ELst.UseCompatibleStateImageBehavior = False
        Me.ELst.View = System.Windows.Forms.View.SmallIcon
        '
        'STab
        '
        Me.STab.Controls.Add(Me.SLst)
        Me.STab.Location = New System.Drawing.Point(4, 22)
        Me.STab.Name = "STab"
        Me.STab.Size = New System.Drawing.Size(436, 80)
        Me.STab.TabIndex = 6
        Me.STab.Text = "Special"
        '
        'SLst
        '
        Me.SLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SLst.Location = New System.Drawing.Point(0, 0)
        Me.SLst.Name = "SLst"
        Me.SLst.Size = New System.Drawing.Size(436, 80)
        Me.SLst.SmallImageList = Me.FixtureImages
        Me.SLst.TabIndex = 0
        Me.SLst.UseCompatibleStateImageBehavior = False
        Me.SLst.View = System.Windows.Forms.View.SmallIcon
        '
        'CreatedTab
        '
        Me.CreatedTab.Controls.Add(Me.CreatedList)
        Me.CreatedTab.Location = New System.Drawing.Point(4, 23)
        Me.CreatedTab.Name = "CreatedTab"
        Me.CreatedTab.Size = New System.Drawing.Size(444, 73)
        Me.CreatedTab.TabIndex = 6
        Me.CreatedTab.Text = "Created Attributes"
        Me.CreatedTab.UseVisualStyleBackColor = True
        Me.CreatedTab.Visible = False
        '
        'CreatedList
        '
        Me.CreatedList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CreatedList.Location = New System.Drawing.Point(0, 0)
        Me.CreatedList.Name = "CreatedList"
        Me.CreatedList.Size = New System.Drawing.Size(444, 73)
        Me.CreatedList.SmallImageList = Me.FixtureImages
        Me.CreatedList.TabIndex = 1
        Me.CreatedList.UseCompatibleStateImageBehavior = False
        Me.CreatedList.View = System.Windows.Forms.View.SmallIcon
        '
        'CurrentFuncTab
        '
        Me.CurrentFuncTab.Controls.Add(Me.CurrentFuncLst)
        Me.CurrentFuncTab.Location = New System.Drawing.Point(4, 23)
        Me.CurrentFuncTab.Name = "CurrentFuncTab"
        Me.CurrentFuncTab.Size = New System.Drawing.Size(444, 73)
        Me.CurrentFuncTab.TabIndex = 8
        Me.CurrentFuncTab.Text = "Current Functions"
        Me.CurrentFuncTab.UseVisualStyleBackColor = True
        '
        'CurrentFuncLst
        '
        Me.CurrentFuncLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CurrentFuncLst.Location = New System.Drawing.Point(0, 0)
        Me.CurrentFuncLst.Name = "CurrentFuncLst"
        Me.CurrentFuncLst.Size = New System.Drawing.Size(444, 73)
        Me.CurrentFuncLst.SmallImageList = Me.FixtureImages
        Me.CurrentFuncLst.TabIndex = 1
        Me.CurrentFuncLst.UseCompatibleStateImageBehavior = False
        Me.CurrentFuncLst.View = System.Windows.Forms.View.SmallIcon
        '
        'HistoryTab
        '
        Me.HistoryTab.Controls.Add(Me.HistoriesList)
        Me.HistoryTab.Location = New System.Drawing.Point(4, 23)
        Me.HistoryTab.Name = "HistoryTab"
        Me.HistoryTab.Size = New System.Drawing.Size(444, 73)
        Me.HistoryTab.TabIndex = 3
        Me.HistoryTab.Text = "History"
        Me.HistoryTab.UseVisualStyleBackColor = True
        Me.HistoryTab.Visible = False
        '
        'HistoriesList
        '
        Me.HistoriesList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HistoriesList.Location = New System.Drawing.Point(0, 0)
        Me.HistoriesList.Name = "HistoriesList"
        Me.HistoriesList.Size = New System.Drawing.Size(444, 73)
        Me.HistoriesList.SmallImageList = Me.FixtureImages
        Me.HistoriesList.TabIndex = 1
        Me.HistoriesList.UseCompatibleStateImageBehavior = False
        Me.HistoriesList.View = System.Windows.Forms.View.SmallIcon
        '
        'ModeTab
        '
        Me.ModeTab.Controls.Add(Me.ModesList)
        Me.ModeTab.Location = New System.Drawing.Point(4, 23)
        Me.ModeTab.Name = "ModeTab"
        Me.ModeTab.Size = New System.Drawing.Size(444, 73)
        Me.ModeTab.TabIndex = 4
        Me.ModeTab.Text = "Modes"
        Me.ModeTab.UseVisualStyleBackColor = True
        Me.ModeTab.Visible = False
        '
        'ModesList
        '
        Me.ModesList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModesList.Location = New System.Drawing.Point(0, 0)
        Me.ModesList.Name = "ModesList"
        Me.ModesList.Size = New System.Drawing.Size(444, 73)
        Me.ModesList.SmallImageList = Me.FixtureImages
        Me.ModesList.TabIndex = 3
        Me.ModesList.UseCompatibleStateImageBehavior = False
        Me.ModesList.View = System.Windows.Forms.View.SmallIcon
        '
        'MacroTab
        '
        Me.MacroTab.Controls.Add(Me.BtnAutoMacro)
        Me.MacroTab.Controls.Add(Me.MacroList)
        Me.MacroTab.Location = New System.Drawing.Point(4, 23)
        Me.MacroTab.Name = "MacroTab"
        Me.MacroTab.Size = New System.Drawing.Size(444, 73)
        Me.MacroTab.TabIndex = 7
        Me.MacroTab.Text = "Macros"
        Me.MacroTab.UseVisualStyleBackColor = True
        '
        'BtnAutoMacro
        '
        Me.BtnAutoMacro.Location = New System.Drawing.Point(3, 3)
        Me.BtnAutoMacro.Name = "BtnAutoMacro"
        Me.BtnAutoMacro.Size = New System.Drawing.Size(87, 23)
        Me.BtnAutoMacro.TabIndex = 0
        Me.BtnAutoMacro.Text = "Auto-macro"
        Me.BtnAutoMacro.UseVisualStyleBackColor = True
        '
        'MacroList
        '
        Me.MacroList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MacroList.Location = New System.Drawing.Point(0, 29)
        Me.MacroList.Name = "MacroList"
        Me.MacroList.Size = New System.Drawing.Size(444, 44)
        Me.MacroList.SmallImageList = Me.FixtureImages
        Me.MacroList.TabIndex = 1
        Me.MacroList.UseCompatibleStateImageBehavior = False
        Me.MacroList.View = System.Windows.Forms.View.SmallIcon
        '
        'PalettesTab
        '
        Me.PalettesTab.Controls.Add(Me.AutoPaletteBtn)
        Me.PalettesTab.Controls.Add(Me.PalettesLst)
        Me.PalettesTab.Location = New System.Drawing.Point(4, 23)
        Me.PalettesTab.Name = "PalettesTab"
        Me.PalettesTab.Size = New System.Drawing.Size(444, 73)
        Me.PalettesTab.TabIndex = 9
        Me.PalettesTab.Text = "Palettes"
        Me.PalettesTab.UseVisualStyleBackColor = True
        '
        'AutoPaletteBtn
        '
        Me.AutoPaletteBtn.Location = New System.Drawing.Point(3, 3)
        Me.AutoPaletteBtn.Name = "AutoPaletteBtn"
        Me.AutoPaletteBtn.Size = New System.Drawing.Size(87, 23)
        Me.AutoPaletteBtn.TabIndex = 0
        Me.AutoPaletteBtn.Text = "Auto-palette"
        Me.AutoPaletteBtn.UseVisualStyleBackColor = True
        '
        'PalettesLst
        '
        Me.PalettesLst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PalettesLst.Location = New System.Drawing.Point(0, 29)
        Me.PalettesLst.Name = "PalettesLst"
        Me.PalettesLst.Size = New System.Drawing.Size(444, 44)
        Me.PalettesLst.SmallImageList = Me.FixtureImages
        Me.PalettesLst.TabIndex = 1
        Me.PalettesLst.UseCompatibleStateImageBehavior = False
        Me.PalettesLst.View = System.Windows.Forms.View.SmallIcon
        '
        'PhysicalTab
        '
        Me.PhysicalTab.Controls.Add(Me.PhysicalList)
        Me.PhysicalTab.Location = New System.Drawing.Point(4, 23)
        Me.PhysicalTab.Name = "PhysicalTab"
        Me.PhysicalTab.Size = New System.Drawing.Size(444, 73)
        Me.PhysicalTab.TabIndex = 5
        Me.PhysicalTab.Text = "Physical"
        Me.PhysicalTab.UseVisualStyleBackColor = True
        Me.PhysicalTab.Visible = False
        '
        'PhysicalList
        '
        Me.PhysicalList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhysicalList.Location = New System.Drawing.Point(0, 0)
        Me.PhysicalList.Name = "PhysicalList"
        Me.PhysicalList.Size = New System.Drawing.Size(444, 73)
        Me.PhysicalList.SmallImageList = Me.FixtureImages
        Me.PhysicalList.TabIndex = 3
        Me.PhysicalList.UseCompatibleStateImageBehavior = False
        Me.PhysicalList.View = System.Windows.Forms.View.SmallIcon
        '
        'SwatchTab
        '
        Me.SwatchTab.Controls.Add(Me.SwatchEditor)
        Me.SwatchTab.Location = New System.Drawing.Point(4, 23)
        Me.SwatchTab.Name = "SwatchTab"
        Me.SwatchTab.Size = New System.Drawing.Size(444, 73)
        Me.SwatchTab.TabIndex = 10
        Me.SwatchTab.Text = "Swatch"
        Me.SwatchTab.UseVisualStyleBackColor = True
        '
        'SwatchEditor
        '
        Me.SwatchEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SwatchEditor.Location = New System.Drawing.Point(0, 0)
        Me.SwatchEditor.Name = "SwatchEditor"
        Me.SwatchEditor.Personality = Nothing
        Me.SwatchEditor.Size = New System.Drawing.Size(444, 73)
        Me.SwatchEditor.SwatchFolder = CType(resources.GetObject("SwatchEditor.SwatchFolder"), System.IO.DirectoryInfo)
        Me.SwatchEditor.TabIndex = 0
        '
        'PropertyGrid
        '
        Me.PropertyGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PropertyGrid.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.PropertyGrid.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.PropertyGrid.Location = New System.Drawing.Point(0, 24)
        Me.PropertyGrid.Name = "PropertyGrid"
        Me.PropertyGrid.Size = New System.Drawing.Size(449, 102)
        Me.PropertyGrid.TabIndex = 4
        Me.PropertyGrid.ToolbarVisible = False
        '
        'CurrentProperty
        '
        Me.CurrentProperty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentProperty.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.CurrentProperty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CurrentProperty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentProperty.ForeColor = System.Drawing.SystemColors.MenuText
        Me.CurrentProperty.Location = New System.Drawing.Point(0, 0)
        Me.CurrentProperty.Name = "CurrentProperty"
        Me.CurrentProperty.Size = New System.Drawing.Size(450, 24)
        Me.CurrentProperty.TabIndex = 3
        Me.CurrentProperty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ValueTab
        '
        Me.ValueTab.Controls.Add(Me.btn_StartFromEnd)
        Me.ValueTab.Controls.Add(Me.btn_EndFromStart)
        Me.ValueTab.Controls.Add(Me.btn_LinePad)
        Me.ValueTab.Controls.Add(Me.AssignBut)
        Me.ValueTab.Controls.Add(Me.AssignEnd)
        Me.ValueTab.Controls.Add(Me.AssignStart)
        Me.ValueTab.Controls.Add(Me.AssignOneChk)
        Me.ValueTab.Controls.Add(Me.Label2)
        Me.ValueTab.Controls.Add(Me.Label1)
        Me.ValueTab.Controls.Add(Me.ValuesGrd)
        Me.ValueTab.Location = New System.Drawing.Point(4, 4)
        Me.ValueTab.Name = "ValueTab"
        Me.ValueTab.Size = New System.Drawing.Size(452, 237)
        Me.ValueTab.TabIndex = 1
        Me.ValueTab.Text = "DMX Values"
        '
        'btn_StartFromEnd
        '
        Me.btn_StartFromEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_StartFromEnd.Location = New System.Drawing.Point(337, 53)
        Me.btn_StartFromEnd.Name = "btn_StartFromEnd"
        Me.btn_StartFromEnd.Size = New System.Drawing.Size(106, 23)
        Me.btn_StartFromEnd.TabIndex = 9
        Me.btn_StartFromEnd.Text = "Start from End "
        Me.btn_StartFromEnd.UseVisualStyleBackColor = True
        '
        'btn_EndFromStart
        '
        Me.btn_EndFromStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_EndFromStart.Location = New System.Drawing.Point(225, 54)
        Me.btn_EndFromStart.Name = "btn_EndFromStart"
        Me.btn_EndFromStart.Size = New System.Drawing.Size(106, 23)
        Me.btn_EndFromStart.TabIndex = 8
        Me.btn_EndFromStart.Text = "End from Start"
        Me.btn_EndFromStart.UseVisualStyleBackColor = True
        '
        'btn_LinePad
        '
        Me.btn_LinePad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_LinePad.Location = New System.Drawing.Point(337, 6)
        Me.btn_LinePad.Name = "btn_LinePad"
        Me.btn_LinePad.Size = New System.Drawing.Size(106, 24)
        Me.btn_LinePad.TabIndex = 7
        Me.btn_LinePad.Text = "Pad text to line"
        Me.btn_LinePad.UseVisualStyleBackColor = True
        '
        'AssignBut
        '
        Me.AssignBut.Location = New System.Drawing.Point(127, 53)
        Me.AssignBut.Name = "AssignBut"
        Me.AssignBut.Size = New System.Drawing.Size(81, 24)
        Me.AssignBut.TabIndex = 6
        Me.AssignBut.Text = "Auto Assign"
        '
        'AssignEnd
        '
        Me.AssignEnd.Location = New System.Drawing.Point(112, 30)
        Me.AssignEnd.Name = "AssignEnd"
        Me.AssignEnd.Size = New System.Drawing.Size(96, 20)
        Me.AssignEnd.TabIndex = 4
        Me.AssignEnd.Text = "255"
        '
        'AssignStart
        '
        Me.AssignStart.Location = New System.Drawing.Point(112, 6)
        Me.AssignStart.Name = "AssignStart"
        Me.AssignStart.Size = New System.Drawing.Size(96, 20)
        Me.AssignStart.TabIndex = 2
        Me.AssignStart.Text = "0"
        '
        'AssignOneChk
        '
        Me.AssignOneChk.AutoSize = True
        Me.AssignOneChk.Location = New System.Drawing.Point(11, 57)
        Me.AssignOneChk.Name = "AssignOneChk"
        Me.AssignOneChk.Size = New System.Drawing.Size(110, 17)
        Me.AssignOneChk.TabIndex = 5
        Me.AssignOneChk.Text = "Assign One Value"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "End At DMX Value"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Start At DMX Value"
        '
        'ValuesGrd
        '
        Me.ValuesGrd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValuesGrd.CausesValidation = False
        Me.ValuesGrd.DataMember = ""
        Me.ValuesGrd.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ValuesGrd.Location = New System.Drawing.Point(3, 83)
        Me.ValuesGrd.Name = "ValuesGrd"
        Me.ValuesGrd.Size = New System.Drawing.Size(446, 151)
        Me.ValuesGrd.TabIndex = 0
        '
        'ChannelsTab
        '
        Me.ChannelsTab.Controls.Add(Me.ChannelsCompatibilityAttributesCheck)
        Me.ChannelsTab.Controls.Add(Me.Label33)
        Me.ChannelsTab.Controls.Add(Me.AutoAssignBut)
        Me.ChannelsTab.Controls.Add(Me.ChannelsGrd)
        Me.ChannelsTab.Location = New System.Drawing.Point(4, 4)
        Me.ChannelsTab.Name = "ChannelsTab"
        Me.ChannelsTab.Size = New System.Drawing.Size(452, 237)
        Me.ChannelsTab.TabIndex = 4
        Me.ChannelsTab.Text = "Channels"
        '
        'ChannelsCompatibilityAttributesCheck
        '
        Me.ChannelsCompatibilityAttributesCheck.Enabled = False
        Me.ChannelsCompatibilityAttributesCheck.Location = New System.Drawing.Point(113, 47)
        Me.ChannelsCompatibilityAttributesCheck.Name = "ChannelsCompatibilityAttributesCheck"
        Me.ChannelsCompatibilityAttributesCheck.Size = New System.Drawing.Size(224, 20)
        Me.ChannelsCompatibilityAttributesCheck.TabIndex = 102
        Me.ChannelsCompatibilityAttributesCheck.Text = "Show Compatibility Attributes"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(16, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(192, 16)
        Me.Label33.TabIndex = 101
        Me.Label33.Text = "Channel Assignment"
        '
        'AutoAssignBut
        '
        Me.AutoAssignBut.Location = New System.Drawing.Point(19, 44)
        Me.AutoAssignBut.Name = "AutoAssignBut"
        Me.AutoAssignBut.Size = New System.Drawing.Size(88, 24)
        Me.AutoAssignBut.TabIndex = 1
        Me.AutoAssignBut.Text = "Auto Assign"
        '
        'ChannelsGrd
        '
        Me.ChannelsGrd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChannelsGrd.DataMember = ""
        Me.ChannelsGrd.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ChannelsGrd.Location = New System.Drawing.Point(3, 83)
        Me.ChannelsGrd.Name = "ChannelsGrd"
        Me.ChannelsGrd.Size = New System.Drawing.Size(446, 151)
        Me.ChannelsGrd.TabIndex = 0
        '
        'WheelMappingTab
        '
        Me.WheelMappingTab.Controls.Add(Me.WheelMappingTabForm)
        Me.WheelMappingTab.Location = New System.Drawing.Point(4, 4)
        Me.WheelMappingTab.Name = "WheelMappingTab"
        Me.WheelMappingTab.Size = New System.Drawing.Size(452, 216)
        Me.WheelMappingTab.TabIndex = 5
        Me.WheelMappingTab.Text = "Wheel Mapping"
        '
        'WheelMappingTabForm
        '
        Me.WheelMappingTabForm.Controls.Add(Me.WheelTab)
        Me.WheelMappingTabForm.Controls.Add(Me.PWheelTab)
        Me.WheelMappingTabForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WheelMappingTabForm.Location = New System.Drawing.Point(0, 0)
        Me.WheelMappingTabForm.Name = "WheelMappingTabForm"
        Me.WheelMappingTabForm.SelectedIndex = 0
        Me.WheelMappingTabForm.Size = New System.Drawing.Size(452, 216)
        Me.WheelMappingTabForm.TabIndex = 0
        '
        'WheelTab
        '
        Me.WheelTab.AutoScroll = True
        Me.WheelTab.Controls.Add(Me.WheelCompatibilityAttributesCheck)
        Me.WheelTab.Controls.Add(Me.CustomChk)
        Me.WheelTab.Controls.Add(Me.FilterOnOff)
        Me.WheelTab.Controls.Add(Me.Label20)
        Me.WheelTab.Controls.Add(Me.WMUnassigned)
        Me.WheelTab.Controls.Add(Me.Label19)
        Me.WheelTab.Controls.Add(Me.Label14)
        Me.WheelTab.Controls.Add(Me.WMPage)
        Me.WheelTab.Controls.Add(Me.WMControl3)
        Me.WheelTab.Controls.Add(Me.WMControl2)
        Me.WheelTab.Controls.Add(Me.WMControl1)
        Me.WheelTab.Controls.Add(Me.WMSpecial3)
        Me.WheelTab.Controls.Add(Me.WMSpecial2)
        Me.WheelTab.Controls.Add(Me.WMSpecial1)
        Me.WheelTab.Controls.Add(Me.WMEffect3)
        Me.WheelTab.Controls.Add(Me.WMEffect2)
        Me.WheelTab.Controls.Add(Me.WMEffect1)
        Me.WheelTab.Controls.Add(Me.WMBeam3)
        Me.WheelTab.Controls.Add(Me.WMBeam2)
        Me.WheelTab.Controls.Add(Me.WMBeam1)
        Me.WheelTab.Controls.Add(Me.WMGobo_23)
        Me.WheelTab.Controls.Add(Me.WMGobo_22)
        Me.WheelTab.Controls.Add(Me.WMGobo_21)
        Me.WheelTab.Controls.Add(Me.WMGobo_13)
        Me.WheelTab.Controls.Add(Me.WMGobo_12)
        Me.WheelTab.Controls.Add(Me.WMGobo_11)
        Me.WheelTab.Controls.Add(Me.WMColour_Mix3)
        Me.WheelTab.Controls.Add(Me.WMColour_Mix2)
        Me.WheelTab.Controls.Add(Me.WMColour_Mix1)
        Me.WheelTab.Controls.Add(Me.WMColour3)
        Me.WheelTab.Controls.Add(Me.WMColour2)
        Me.WheelTab.Controls.Add(Me.WMColour1)
        Me.WheelTab.Controls.Add(Me.Label6)
        Me.WheelTab.Controls.Add(Me.Label7)
        Me.WheelTab.Controls.Add(Me.Label8)
        Me.WheelTab.Controls.Add(Me.WMIntensity3)
        Me.WheelTab.Controls.Add(Me.WMIntensity2)
        Me.WheelTab.Controls.Add(Me.WMIntensity1)
        Me.WheelTab.Controls.Add(Me.Label5)
        Me.WheelTab.Controls.Add(Me.Label4)
        Me.WheelTab.Controls.Add(Me.Label3)
        Me.WheelTab.Controls.Add(Me.WMTilt)
        Me.WheelTab.Controls.Add(Me.WMPan)
        Me.WheelTab.Controls.Add(Me.WMDimmer)
        Me.WheelTab.Controls.Add(Me.Label15)
        Me.WheelTab.Controls.Add(Me.Label16)
        Me.WheelTab.Controls.Add(Me.Label17)
        Me.WheelTab.Controls.Add(Me.Label18)
        Me.WheelTab.Controls.Add(Me.Label13)
        Me.WheelTab.Controls.Add(Me.Label12)
        Me.WheelTab.Controls.Add(Me.Label11)
        Me.WheelTab.Controls.Add(Me.Label10)
        Me.WheelTab.Controls.Add(Me.Label9)
        Me.WheelTab.Location = New System.Drawing.Point(4, 22)
        Me.WheelTab.Name = "WheelTab"
        Me.WheelTab.Size = New System.Drawing.Size(444, 190)
        Me.WheelTab.TabIndex = 3
        Me.WheelTab.Text = "Diamond 4 & Titan"
        Me.WheelTab.UseVisualStyleBackColor = True
        '
        'WheelCompatibilityAttributesCheck
        '
        Me.WheelCompatibilityAttributesCheck.Enabled = False
        Me.WheelCompatibilityAttributesCheck.Location = New System.Drawing.Point(200, 400)
        Me.WheelCompatibilityAttributesCheck.Name = "WheelCompatibilityAttributesCheck"
        Me.WheelCompatibilityAttributesCheck.Size = New System.Drawing.Size(224, 20)
        Me.WheelCompatibilityAttributesCheck.TabIndex = 54
        Me.WheelCompatibilityAttributesCheck.Text = "Show Compatibility Attributes"
        '
        'CustomChk
        '
        Me.CustomChk.Enabled = False
        Me.CustomChk.Location = New System.Drawing.Point(200, 420)
        Me.CustomChk.Name = "CustomChk"
        Me.CustomChk.Size = New System.Drawing.Size(224, 20)
        Me.CustomChk.TabIndex = 55
        Me.CustomChk.Text = "Allow Custom Wheel"
        '
        'FilterOnOff
        '
        Me.FilterOnOff.AutoEllipsis = True
        Me.FilterOnOff.Location = New System.Drawing.Point(200, 380)
        Me.FilterOnOff.Name = "FilterOnOff"
        Me.FilterOnOff.Size = New System.Drawing.Size(224, 20)
        Me.FilterOnOff.TabIndex = 53
        Me.FilterOnOff.Text = "Filter by Mode: "
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(64, 344)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 16)
        Me.Label20.TabIndex = 52
        Me.Label20.Text = "Unassigned"
        '
        'WMUnassigned
        '
        Me.WMUnassigned.AllowDrop = True
        Me.WMUnassigned.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMUnassigned.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMUnassigned.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMUnassigned.ForeColor = System.Drawing.Color.Red
        Me.WMUnassigned.ItemHeight = 14
        Me.WMUnassigned.Location = New System.Drawing.Point(64, 363)
        Me.WMUnassigned.Name = "WMUnassigned"
        Me.WMUnassigned.Size = New System.Drawing.Size(120, 114)
        Me.WMUnassigned.TabIndex = 51
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(8, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(221, 16)
        Me.Label19.TabIndex = 50
        Me.Label19.Text = "Diamond 4 && Titan Wheel Assignment"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(320, 344)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Label14.TabIndex = 49
        Me.Label14.Text = "Page"
        '
        'WMPage
        '
        Me.WMPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMPage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMPage.ForeColor = System.Drawing.Color.White
        Me.WMPage.Location = New System.Drawing.Point(368, 344)
        Me.WMPage.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.WMPage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.WMPage.Name = "WMPage"
        Me.WMPage.Size = New System.Drawing.Size(56, 20)
        Me.WMPage.TabIndex = 48
        Me.WMPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.WMPage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'WMControl3
        '
        Me.WMControl3.AllowDrop = True
        Me.WMControl3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMControl3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMControl3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMControl3.ForeColor = System.Drawing.Color.White
        Me.WMControl3.ItemHeight = 14
        Me.WMControl3.Location = New System.Drawing.Point(304, 312)
        Me.WMControl3.Name = "WMControl3"
        Me.WMControl3.Size = New System.Drawing.Size(120, 16)
        Me.WMControl3.TabIndex = 40
        '
        'WMControl2
        '
        Me.WMControl2.AllowDrop = True
        Me.WMControl2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMControl2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMControl2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMControl2.ForeColor = System.Drawing.Color.White
        Me.WMControl2.ItemHeight = 14
        Me.WMControl2.Location = New System.Drawing.Point(184, 312)
        Me.WMControl2.Name = "WMControl2"
        Me.WMControl2.Size = New System.Drawing.Size(120, 16)
        Me.WMControl2.TabIndex = 39
        '
        'WMControl1
        '
        Me.WMControl1.AllowDrop = True
        Me.WMControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMControl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMControl1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMControl1.ForeColor = System.Drawing.Color.White
        Me.WMControl1.ItemHeight = 14
        Me.WMControl1.Location = New System.Drawing.Point(64, 312)
        Me.WMControl1.Name = "WMControl1"
        Me.WMControl1.Size = New System.Drawing.Size(120, 16)
        Me.WMControl1.TabIndex = 38
        '
        'WMSpecial3
        '
        Me.WMSpecial3.AllowDrop = True
        Me.WMSpecial3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMSpecial3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMSpecial3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMSpecial3.ForeColor = System.Drawing.Color.White
        Me.WMSpecial3.ItemHeight = 14
        Me.WMSpecial3.Location = New System.Drawing.Point(304, 288)
        Me.WMSpecial3.Name = "WMSpecial3"
        Me.WMSpecial3.Size = New System.Drawing.Size(120, 16)
        Me.WMSpecial3.TabIndex = 37
        '
        'WMSpecial2
        '
        Me.WMSpecial2.AllowDrop = True
        Me.WMSpecial2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMSpecial2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMSpecial2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMSpecial2.ForeColor = System.Drawing.Color.White
        Me.WMSpecial2.ItemHeight = 14
        Me.WMSpecial2.Location = New System.Drawing.Point(184, 288)
        Me.WMSpecial2.Name = "WMSpecial2"
        Me.WMSpecial2.Size = New System.Drawing.Size(120, 16)
        Me.WMSpecial2.TabIndex = 36
        '
        'WMSpecial1
        '
        Me.WMSpecial1.AllowDrop = True
        Me.WMSpecial1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMSpecial1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMSpecial1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMSpecial1.ForeColor = System.Drawing.Color.White
        Me.WMSpecial1.ItemHeight = 14
        Me.WMSpecial1.Location = New System.Drawing.Point(64, 288)
        Me.WMSpecial1.Name = "WMSpecial1"
        Me.WMSpecial1.Size = New System.Drawing.Size(120, 16)
        Me.WMSpecial1.TabIndex = 35
        '
        'WMEffect3
        '
        Me.WMEffect3.AllowDrop = True
        Me.WMEffect3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMEffect3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMEffect3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMEffect3.ForeColor = System.Drawing.Color.White
        Me.WMEffect3.ItemHeight = 14
        Me.WMEffect3.Location = New System.Drawing.Point(304, 264)
        Me.WMEffect3.Name = "WMEffect3"
        Me.WMEffect3.Size = New System.Drawing.Size(120, 16)
        Me.WMEffect3.TabIndex = 34
        '
        'WMEffect2
        '
        Me.WMEffect2.AllowDrop = True
        Me.WMEffect2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMEffect2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMEffect2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMEffect2.ForeColor = System.Drawing.Color.White
        Me.WMEffect2.ItemHeight = 14
        Me.WMEffect2.Location = New System.Drawing.Point(184, 264)
        Me.WMEffect2.Name = "WMEffect2"
        Me.WMEffect2.Size = New System.Drawing.Size(120, 16)
        Me.WMEffect2.TabIndex = 33
        '
        'WMEffect1
        '
        Me.WMEffect1.AllowDrop = True
        Me.WMEffect1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMEffect1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMEffect1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMEffect1.ForeColor = System.Drawing.Color.White
        Me.WMEffect1.ItemHeight = 14
        Me.WMEffect1.Location = New System.Drawing.Point(64, 264)
        Me.WMEffect1.Name = "WMEffect1"
        Me.WMEffect1.Size = New System.Drawing.Size(120, 16)
        Me.WMEffect1.TabIndex = 32
        '
        'WMBeam3
        '
        Me.WMBeam3.AllowDrop = True
        Me.WMBeam3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMBeam3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMBeam3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMBeam3.ForeColor = System.Drawing.Color.White
        Me.WMBeam3.ItemHeight = 14
        Me.WMBeam3.Location = New System.Drawing.Point(304, 240)
        Me.WMBeam3.Name = "WMBeam3"
        Me.WMBeam3.Size = New System.Drawing.Size(120, 16)
        Me.WMBeam3.TabIndex = 31
        '
        'WMBeam2
        '
        Me.WMBeam2.AllowDrop = True
        Me.WMBeam2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMBeam2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMBeam2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMBeam2.ForeColor = System.Drawing.Color.White
        Me.WMBeam2.ItemHeight = 14
        Me.WMBeam2.Location = New System.Drawing.Point(184, 240)
        Me.WMBeam2.Name = "WMBeam2"
        Me.WMBeam2.Size = New System.Drawing.Size(120, 16)
        Me.WMBeam2.TabIndex = 30
        '
        'WMBeam1
        '
        Me.WMBeam1.AllowDrop = True
        Me.WMBeam1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMBeam1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMBeam1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMBeam1.ForeColor = System.Drawing.Color.White
        Me.WMBeam1.ItemHeight = 14
        Me.WMBeam1.Location = New System.Drawing.Point(64, 240)
        Me.WMBeam1.Name = "WMBeam1"
        Me.WMBeam1.Size = New System.Drawing.Size(120, 16)
        Me.WMBeam1.TabIndex = 29
        '
        'WMGobo_23
        '
        Me.WMGobo_23.AllowDrop = True
        Me.WMGobo_23.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMGobo_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMGobo_23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMGobo_23.ForeColor = System.Drawing.Color.White
        Me.WMGobo_23.ItemHeight = 14
        Me.WMGobo_23.Location = New System.Drawing.Point(304, 216)
        Me.WMGobo_23.Name = "WMGobo_23"
        Me.WMGobo_23.Size = New System.Drawing.Size(120, 16)
        Me.WMGobo_23.TabIndex = 23
        '
        'WMGobo_22
        '
        Me.WMGobo_22.AllowDrop = True
        Me.WMGobo_22.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMGobo_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMGobo_22.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMGobo_22.ForeColor = System.Drawing.Color.White
        Me.WMGobo_22.ItemHeight = 14
        Me.WMGobo_22.Location = New System.Drawing.Point(184, 216)
        Me.WMGobo_22.Name = "WMGobo_22"
        Me.WMGobo_22.Size = New System.Drawing.Size(120, 16)
        Me.WMGobo_22.TabIndex = 22
        '
        'WMGobo_21
        '
        Me.WMGobo_21.AllowDrop = True
        Me.WMGobo_21.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMGobo_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMGobo_21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMGobo_21.ForeColor = System.Drawing.Color.White
        Me.WMGobo_21.ItemHeight = 14
        Me.WMGobo_21.Location = New System.Drawing.Point(64, 216)
        Me.WMGobo_21.Name = "WMGobo_21"
        Me.WMGobo_21.Size = New System.Drawing.Size(120, 16)
        Me.WMGobo_21.TabIndex = 21
        '
        'WMGobo_13
        '
        Me.WMGobo_13.AllowDrop = True
        Me.WMGobo_13.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMGobo_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMGobo_13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMGobo_13.ForeColor = System.Drawing.Color.White
        Me.WMGobo_13.ItemHeight = 14
        Me.WMGobo_13.Location = New System.Drawing.Point(304, 192)
        Me.WMGobo_13.Name = "WMGobo_13"
        Me.WMGobo_13.Size = New System.Drawing.Size(120, 16)
        Me.WMGobo_13.TabIndex = 20
        '
        'WMGobo_12
        '
        Me.WMGobo_12.AllowDrop = True
        Me.WMGobo_12.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMGobo_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMGobo_12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMGobo_12.ForeColor = System.Drawing.Color.White
        Me.WMGobo_12.ItemHeight = 14
        Me.WMGobo_12.Location = New System.Drawing.Point(184, 192)
        Me.WMGobo_12.Name = "WMGobo_12"
        Me.WMGobo_12.Size = New System.Drawing.Size(120, 16)
        Me.WMGobo_12.TabIndex = 19
        '
        'WMGobo_11
        '
        Me.WMGobo_11.AllowDrop = True
        Me.WMGobo_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMGobo_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMGobo_11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMGobo_11.ForeColor = System.Drawing.Color.White
        Me.WMGobo_11.ItemHeight = 14
        Me.WMGobo_11.Location = New System.Drawing.Point(64, 192)
        Me.WMGobo_11.Name = "WMGobo_11"
        Me.WMGobo_11.Size = New System.Drawing.Size(120, 16)
        Me.WMGobo_11.TabIndex = 18
        '
        'WMColour_Mix3
        '
        Me.WMColour_Mix3.AllowDrop = True
        Me.WMColour_Mix3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMColour_Mix3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMColour_Mix3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMColour_Mix3.ForeColor = System.Drawing.Color.White
        Me.WMColour_Mix3.ItemHeight = 14
        Me.WMColour_Mix3.Location = New System.Drawing.Point(304, 168)
        Me.WMColour_Mix3.Name = "WMColour_Mix3"
        Me.WMColour_Mix3.Size = New System.Drawing.Size(120, 16)
        Me.WMColour_Mix3.TabIndex = 17
        '
        'WMColour_Mix2
        '
        Me.WMColour_Mix2.AllowDrop = True
        Me.WMColour_Mix2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMColour_Mix2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMColour_Mix2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMColour_Mix2.ForeColor = System.Drawing.Color.White
        Me.WMColour_Mix2.ItemHeight = 14
        Me.WMColour_Mix2.Location = New System.Drawing.Point(184, 168)
        Me.WMColour_Mix2.Name = "WMColour_Mix2"
        Me.WMColour_Mix2.Size = New System.Drawing.Size(120, 16)
        Me.WMColour_Mix2.TabIndex = 16
        '
        'WMColour_Mix1
        '
        Me.WMColour_Mix1.AllowDrop = True
        Me.WMColour_Mix1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMColour_Mix1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMColour_Mix1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMColour_Mix1.ForeColor = System.Drawing.Color.White
        Me.WMColour_Mix1.ItemHeight = 14
        Me.WMColour_Mix1.Location = New System.Drawing.Point(64, 168)
        Me.WMColour_Mix1.Name = "WMColour_Mix1"
        Me.WMColour_Mix1.Size = New System.Drawing.Size(120, 16)
        Me.WMColour_Mix1.TabIndex = 15
        '
        'WMColour3
        '
        Me.WMColour3.AllowDrop = True
        Me.WMColour3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMColour3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMColour3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMColour3.ForeColor = System.Drawing.Color.White
        Me.WMColour3.ItemHeight = 14
        Me.WMColour3.Location = New System.Drawing.Point(304, 144)
        Me.WMColour3.Name = "WMColour3"
        Me.WMColour3.Size = New System.Drawing.Size(120, 16)
        Me.WMColour3.TabIndex = 14
        '
        'WMColour2
        '
        Me.WMColour2.AllowDrop = True
        Me.WMColour2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMColour2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMColour2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMColour2.ForeColor = System.Drawing.Color.White
        Me.WMColour2.ItemHeight = 14
        Me.WMColour2.Location = New System.Drawing.Point(184, 144)
        Me.WMColour2.Name = "WMColour2"
        Me.WMColour2.Size = New System.Drawing.Size(120, 16)
        Me.WMColour2.TabIndex = 13
        '
        'WMColour1
        '
        Me.WMColour1.AllowDrop = True
        Me.WMColour1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMColour1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMColour1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMColour1.ForeColor = System.Drawing.Color.White
        Me.WMColour1.ItemHeight = 14
        Me.WMColour1.Location = New System.Drawing.Point(64, 144)
        Me.WMColour1.Name = "WMColour1"
        Me.WMColour1.Size = New System.Drawing.Size(120, 16)
        Me.WMColour1.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(304, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Wheel 3"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(184, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 16)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Wheel 2"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(64, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 16)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Wheel 1"
        '
        'WMIntensity3
        '
        Me.WMIntensity3.AllowDrop = True
        Me.WMIntensity3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMIntensity3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMIntensity3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMIntensity3.ForeColor = System.Drawing.Color.White
        Me.WMIntensity3.ItemHeight = 14
        Me.WMIntensity3.Location = New System.Drawing.Point(304, 120)
        Me.WMIntensity3.Name = "WMIntensity3"
        Me.WMIntensity3.Size = New System.Drawing.Size(120, 16)
        Me.WMIntensity3.TabIndex = 8
        '
        'WMIntensity2
        '
        Me.WMIntensity2.AllowDrop = True
        Me.WMIntensity2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMIntensity2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMIntensity2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMIntensity2.ForeColor = System.Drawing.Color.White
        Me.WMIntensity2.ItemHeight = 14
        Me.WMIntensity2.Location = New System.Drawing.Point(184, 120)
        Me.WMIntensity2.Name = "WMIntensity2"
        Me.WMIntensity2.Size = New System.Drawing.Size(120, 16)
        Me.WMIntensity2.TabIndex = 7
        '
        'WMIntensity1
        '
        Me.WMIntensity1.AllowDrop = True
        Me.WMIntensity1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMIntensity1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMIntensity1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMIntensity1.ForeColor = System.Drawing.Color.White
        Me.WMIntensity1.ItemHeight = 14
        Me.WMIntensity1.Location = New System.Drawing.Point(64, 120)
        Me.WMIntensity1.Name = "WMIntensity1"
        Me.WMIntensity1.Size = New System.Drawing.Size(120, 16)
        Me.WMIntensity1.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(304, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Tilt"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(184, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Pan"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(64, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Dimmer"
        '
        'WMTilt
        '
        Me.WMTilt.AllowDrop = True
        Me.WMTilt.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMTilt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMTilt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMTilt.ForeColor = System.Drawing.Color.White
        Me.WMTilt.ItemHeight = 14
        Me.WMTilt.Location = New System.Drawing.Point(304, 64)
        Me.WMTilt.Name = "WMTilt"
        Me.WMTilt.Size = New System.Drawing.Size(120, 16)
        Me.WMTilt.TabIndex = 2
        '
        'WMPan
        '
        Me.WMPan.AllowDrop = True
        Me.WMPan.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMPan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMPan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMPan.ForeColor = System.Drawing.Color.White
        Me.WMPan.ItemHeight = 14
        Me.WMPan.Location = New System.Drawing.Point(184, 64)
        Me.WMPan.Name = "WMPan"
        Me.WMPan.Size = New System.Drawing.Size(120, 16)
        Me.WMPan.TabIndex = 1
        '
        'WMDimmer
        '
        Me.WMDimmer.AllowDrop = True
        Me.WMDimmer.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WMDimmer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WMDimmer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WMDimmer.ForeColor = System.Drawing.Color.White
        Me.WMDimmer.ItemHeight = 14
        Me.WMDimmer.Location = New System.Drawing.Point(64, 64)
        Me.WMDimmer.Name = "WMDimmer"
        Me.WMDimmer.Size = New System.Drawing.Size(120, 16)
        Me.WMDimmer.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 312)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 13)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Control"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 288)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "Special"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 264)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(41, 13)
        Me.Label17.TabIndex = 45
        Me.Label17.Text = "Effect"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 240)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 13)
        Me.Label18.TabIndex = 44
        Me.Label18.Text = "Beam"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 216)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Gobo 2"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 192)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Gobo 1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 168)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "C-Mix"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 144)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Colour"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Intensity"
        '
        'PWheelTab
        '
        Me.PWheelTab.AutoScroll = True
        Me.PWheelTab.Controls.Add(Me.classicWheelGrid)
        Me.PWheelTab.Controls.Add(Me.Label22)
        Me.PWheelTab.Location = New System.Drawing.Point(4, 22)
        Me.PWheelTab.Name = "PWheelTab"
        Me.PWheelTab.Padding = New System.Windows.Forms.Padding(5)
        Me.PWheelTab.Size = New System.Drawing.Size(444, 190)
        Me.PWheelTab.TabIndex = 4
        Me.PWheelTab.Text = "Classic Pearl"
        Me.PWheelTab.UseVisualStyleBackColor = True
        '
        'classicWheelGrid
        '
        Me.classicWheelGrid.ColumnCount = 3
        Me.classicWheelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.classicWheelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.classicWheelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.classicWheelGrid.Controls.Add(Me.Label35, 1, 0)
        Me.classicWheelGrid.Controls.Add(Me.Label34, 2, 0)
        Me.classicWheelGrid.Controls.Add(Me.PearlDetailsCap, 0, 12)
        Me.classicWheelGrid.Controls.Add(Me.Label21, 2, 12)
        Me.classicWheelGrid.Controls.Add(Me.Label36, 0, 1)
        Me.classicWheelGrid.Controls.Add(Me.PearlFilterOnOff, 0, 11)
        Me.classicWheelGrid.Controls.Add(Me.Label32, 0, 2)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B4_W1, 1, 4)
        Me.classicWheelGrid.Controls.Add(Me.Label31, 0, 3)
        Me.classicWheelGrid.Controls.Add(Me.Label30, 0, 4)
        Me.classicWheelGrid.Controls.Add(Me.Label29, 0, 5)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B10_W2, 2, 10)
        Me.classicWheelGrid.Controls.Add(Me.Label25, 0, 9)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B10_W1, 1, 10)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B1_W2, 2, 1)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B9_W2, 2, 9)
        Me.classicWheelGrid.Controls.Add(Me.Label28, 0, 6)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B1_W1, 1, 1)
        Me.classicWheelGrid.Controls.Add(Me.Label27, 0, 7)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B9_W1, 1, 9)
        Me.classicWheelGrid.Controls.Add(Me.Label26, 0, 8)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B8_W2, 2, 8)
        Me.classicWheelGrid.Controls.Add(Me.Label24, 0, 10)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B7_W2, 2, 7)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B8_W1, 1, 8)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B6_W2, 2, 6)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B2_W1, 1, 2)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B2_W2, 2, 2)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B7_W1, 1, 7)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B3_W1, 1, 3)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B3_W2, 2, 3)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B6_W1, 1, 6)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B4_W2, 2, 4)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B5_W2, 2, 5)
        Me.classicWheelGrid.Controls.Add(Me.PWM_B5_W1, 1, 5)
        Me.classicWheelGrid.Controls.Add(Me.Panel1, 2, 11)
        Me.classicWheelGrid.Controls.Add(Me.PWM_Unassigned, 2, 13)
        Me.classicWheelGrid.Controls.Add(Me.PearlDetailsGrd, 0, 13)
        Me.classicWheelGrid.Location = New System.Drawing.Point(10, 24)
        Me.classicWheelGrid.Name = "classicWheelGrid"
        Me.classicWheelGrid.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.classicWheelGrid.RowCount = 14
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.classicWheelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.classicWheelGrid.Size = New System.Drawing.Size(434, 600)
        Me.classicWheelGrid.TabIndex = 113
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(99, 2)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 16)
        Me.Label35.TabIndex = 62
        Me.Label35.Text = "Wheel 1"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(268, 2)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 16)
        Me.Label34.TabIndex = 63
        Me.Label34.Text = "Wheel 2"
        '
        'PearlDetailsCap
        '
        Me.PearlDetailsCap.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.PearlDetailsCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.classicWheelGrid.SetColumnSpan(Me.PearlDetailsCap, 2)
        Me.PearlDetailsCap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PearlDetailsCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PearlDetailsCap.ForeColor = System.Drawing.SystemColors.MenuText
        Me.PearlDetailsCap.Location = New System.Drawing.Point(3, 307)
        Me.PearlDetailsCap.Name = "PearlDetailsCap"
        Me.PearlDetailsCap.Size = New System.Drawing.Size(259, 30)
        Me.PearlDetailsCap.TabIndex = 107
        Me.PearlDetailsCap.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PearlDetailsGrd
        '
        Me.PearlDetailsGrd.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.classicWheelGrid.SetColumnSpan(Me.PearlDetailsGrd, 2)
        Me.PearlDetailsGrd.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.PearlDetailsGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PearlDetailsGrd.HelpVisible = False
        Me.PearlDetailsGrd.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.PearlDetailsGrd.Location = New System.Drawing.Point(3, 340)
        Me.PearlDetailsGrd.Name = "PearlDetailsGrd"
        Me.PearlDetailsGrd.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PearlDetailsGrd.Size = New System.Drawing.Size(259, 255)
        Me.PearlDetailsGrd.TabIndex = 5
        Me.PearlDetailsGrd.ToolbarVisible = False
        '
        'Label21
        '
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(268, 307)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(163, 30)
        Me.Label21.TabIndex = 112
        Me.Label21.Text = "Unassigned"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label36
        '
        Me.Label36.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(3, 32)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(90, 25)
        Me.Label36.TabIndex = 106
        Me.Label36.Text = "Dimmer"
        '
        'PearlFilterOnOff
        '
        Me.PearlFilterOnOff.AutoEllipsis = True
        Me.classicWheelGrid.SetColumnSpan(Me.PearlFilterOnOff, 2)
        Me.PearlFilterOnOff.Location = New System.Drawing.Point(3, 285)
        Me.PearlFilterOnOff.Name = "PearlFilterOnOff"
        Me.PearlFilterOnOff.Size = New System.Drawing.Size(163, 18)
        Me.PearlFilterOnOff.TabIndex = 110
        Me.PearlFilterOnOff.Text = "Filter by Mode: "
        '
        'Label32
        '
        Me.Label32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(3, 57)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(90, 25)
        Me.Label32.TabIndex = 77
        Me.Label32.Text = "Iris/Shutter"
        '
        'PWM_B4_W1
        '
        Me.PWM_B4_W1.AllowDrop = True
        Me.PWM_B4_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B4_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B4_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B4_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B4_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B4_W1.ItemHeight = 14
        Me.PWM_B4_W1.Location = New System.Drawing.Point(99, 110)
        Me.PWM_B4_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B4_W1.Name = "PWM_B4_W1"
        Me.PWM_B4_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B4_W1.TabIndex = 109
        '
        'Label31
        '
        Me.Label31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(3, 82)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(90, 25)
        Me.Label31.TabIndex = 78
        Me.Label31.Text = "Tilt/Pan"
        '
        'Label30
        '
        Me.Label30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 107)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(90, 25)
        Me.Label30.TabIndex = 79
        Me.Label30.Text = "Colour"
        '
        'Label29
        '
        Me.Label29.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(3, 132)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 25)
        Me.Label29.TabIndex = 80
        Me.Label29.Text = "Zoom/Focus"
        '
        'PWM_B10_W2
        '
        Me.PWM_B10_W2.AllowDrop = True
        Me.PWM_B10_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B10_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B10_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B10_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B10_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B10_W2.ItemHeight = 14
        Me.PWM_B10_W2.Location = New System.Drawing.Point(265, 260)
        Me.PWM_B10_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B10_W2.Name = "PWM_B10_W2"
        Me.PWM_B10_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B10_W2.TabIndex = 92
        '
        'Label25
        '
        Me.Label25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(3, 232)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(90, 25)
        Me.Label25.TabIndex = 96
        Me.Label25.Text = "Effect/Yellow"
        '
        'PWM_B10_W1
        '
        Me.PWM_B10_W1.AllowDrop = True
        Me.PWM_B10_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B10_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B10_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B10_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B10_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B10_W1.ItemHeight = 14
        Me.PWM_B10_W1.Location = New System.Drawing.Point(99, 260)
        Me.PWM_B10_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B10_W1.Name = "PWM_B10_W1"
        Me.PWM_B10_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B10_W1.TabIndex = 91
        '
        'PWM_B1_W2
        '
        Me.PWM_B1_W2.AllowDrop = True
        Me.PWM_B1_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B1_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B1_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B1_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B1_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B1_W2.ItemHeight = 14
        Me.PWM_B1_W2.Location = New System.Drawing.Point(265, 35)
        Me.PWM_B1_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B1_W2.Name = "PWM_B1_W2"
        Me.PWM_B1_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B1_W2.TabIndex = 104
        '
        'PWM_B9_W2
        '
        Me.PWM_B9_W2.AllowDrop = True
        Me.PWM_B9_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B9_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B9_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B9_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B9_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B9_W2.ItemHeight = 14
        Me.PWM_B9_W2.Location = New System.Drawing.Point(265, 235)
        Me.PWM_B9_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B9_W2.Name = "PWM_B9_W2"
        Me.PWM_B9_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B9_W2.TabIndex = 89
        '
        'Label28
        '
        Me.Label28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(3, 157)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 25)
        Me.Label28.TabIndex = 81
        Me.Label28.Text = "Gobo"
        '
        'PWM_B1_W1
        '
        Me.PWM_B1_W1.AllowDrop = True
        Me.PWM_B1_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B1_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B1_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B1_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B1_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B1_W1.ItemHeight = 14
        Me.PWM_B1_W1.Location = New System.Drawing.Point(99, 35)
        Me.PWM_B1_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B1_W1.Name = "PWM_B1_W1"
        Me.PWM_B1_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B1_W1.TabIndex = 103
        '
        'Label27
        '
        Me.Label27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(3, 182)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(90, 25)
        Me.Label27.TabIndex = 94
        Me.Label27.Text = "Gobo Function"
        '
        'PWM_B9_W1
        '
        Me.PWM_B9_W1.AllowDrop = True
        Me.PWM_B9_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B9_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B9_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B9_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B9_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B9_W1.ItemHeight = 14
        Me.PWM_B9_W1.Location = New System.Drawing.Point(99, 235)
        Me.PWM_B9_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B9_W1.Name = "PWM_B9_W1"
        Me.PWM_B9_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B9_W1.TabIndex = 88
        '
        'Label26
        '
        Me.Label26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 207)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 25)
        Me.Label26.TabIndex = 95
        Me.Label26.Text = "Speed"
        '
        'PWM_B8_W2
        '
        Me.PWM_B8_W2.AllowDrop = True
        Me.PWM_B8_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B8_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B8_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B8_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B8_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B8_W2.ItemHeight = 14
        Me.PWM_B8_W2.Location = New System.Drawing.Point(265, 210)
        Me.PWM_B8_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B8_W2.Name = "PWM_B8_W2"
        Me.PWM_B8_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B8_W2.TabIndex = 86
        '
        'Label24
        '
        Me.Label24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(3, 257)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 25)
        Me.Label24.TabIndex = 97
        Me.Label24.Text = "Cyan/Magenta"
        '
        'PWM_B7_W2
        '
        Me.PWM_B7_W2.AllowDrop = True
        Me.PWM_B7_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B7_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B7_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B7_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B7_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B7_W2.ItemHeight = 14
        Me.PWM_B7_W2.Location = New System.Drawing.Point(265, 185)
        Me.PWM_B7_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B7_W2.Name = "PWM_B7_W2"
        Me.PWM_B7_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B7_W2.TabIndex = 83
        '
        'PWM_B8_W1
        '
        Me.PWM_B8_W1.AllowDrop = True
        Me.PWM_B8_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B8_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B8_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B8_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B8_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B8_W1.ItemHeight = 14
        Me.PWM_B8_W1.Location = New System.Drawing.Point(99, 210)
        Me.PWM_B8_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B8_W1.Name = "PWM_B8_W1"
        Me.PWM_B8_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B8_W1.TabIndex = 85
        '
        'PWM_B6_W2
        '
        Me.PWM_B6_W2.AllowDrop = True
        Me.PWM_B6_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B6_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B6_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B6_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B6_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B6_W2.ItemHeight = 14
        Me.PWM_B6_W2.Location = New System.Drawing.Point(265, 160)
        Me.PWM_B6_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B6_W2.Name = "PWM_B6_W2"
        Me.PWM_B6_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B6_W2.TabIndex = 75
        '
        'PWM_B2_W1
        '
        Me.PWM_B2_W1.AllowDrop = True
        Me.PWM_B2_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B2_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B2_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B2_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B2_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B2_W1.ItemHeight = 14
        Me.PWM_B2_W1.Location = New System.Drawing.Point(99, 60)
        Me.PWM_B2_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B2_W1.Name = "PWM_B2_W1"
        Me.PWM_B2_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B2_W1.TabIndex = 59
        '
        'PWM_B2_W2
        '
        Me.PWM_B2_W2.AllowDrop = True
        Me.PWM_B2_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B2_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B2_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B2_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B2_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B2_W2.ItemHeight = 14
        Me.PWM_B2_W2.Location = New System.Drawing.Point(265, 60)
        Me.PWM_B2_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B2_W2.Name = "PWM_B2_W2"
        Me.PWM_B2_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B2_W2.TabIndex = 60
        '
        'PWM_B7_W1
        '
        Me.PWM_B7_W1.AllowDrop = True
        Me.PWM_B7_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B7_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B7_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B7_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B7_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B7_W1.ItemHeight = 14
        Me.PWM_B7_W1.Location = New System.Drawing.Point(99, 185)
        Me.PWM_B7_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B7_W1.Name = "PWM_B7_W1"
        Me.PWM_B7_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B7_W1.TabIndex = 82
        '
        'PWM_B3_W1
        '
        Me.PWM_B3_W1.AllowDrop = True
        Me.PWM_B3_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B3_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B3_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B3_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B3_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B3_W1.ItemHeight = 14
        Me.PWM_B3_W1.Location = New System.Drawing.Point(99, 85)
        Me.PWM_B3_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B3_W1.Name = "PWM_B3_W1"
        Me.PWM_B3_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B3_W1.TabIndex = 65
        '
        'PWM_B3_W2
        '
        Me.PWM_B3_W2.AllowDrop = True
        Me.PWM_B3_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B3_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B3_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B3_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B3_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B3_W2.ItemHeight = 14
        Me.PWM_B3_W2.Location = New System.Drawing.Point(265, 85)
        Me.PWM_B3_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B3_W2.Name = "PWM_B3_W2"
        Me.PWM_B3_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B3_W2.TabIndex = 66
        '
        'PWM_B6_W1
        '
        Me.PWM_B6_W1.AllowDrop = True
        Me.PWM_B6_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B6_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B6_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B6_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B6_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B6_W1.ItemHeight = 14
        Me.PWM_B6_W1.Location = New System.Drawing.Point(99, 160)
        Me.PWM_B6_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B6_W1.Name = "PWM_B6_W1"
        Me.PWM_B6_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B6_W1.TabIndex = 74
        '
        'PWM_B4_W2
        '
        Me.PWM_B4_W2.AllowDrop = True
        Me.PWM_B4_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B4_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B4_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B4_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B4_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B4_W2.ItemHeight = 14
        Me.PWM_B4_W2.Location = New System.Drawing.Point(265, 110)
        Me.PWM_B4_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B4_W2.Name = "PWM_B4_W2"
        Me.PWM_B4_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B4_W2.TabIndex = 69
        '
        'PWM_B5_W2
        '
        Me.PWM_B5_W2.AllowDrop = True
        Me.PWM_B5_W2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B5_W2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B5_W2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B5_W2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B5_W2.ForeColor = System.Drawing.Color.White
        Me.PWM_B5_W2.ItemHeight = 14
        Me.PWM_B5_W2.Location = New System.Drawing.Point(265, 135)
        Me.PWM_B5_W2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PWM_B5_W2.Name = "PWM_B5_W2"
        Me.PWM_B5_W2.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B5_W2.TabIndex = 72
        '
        'PWM_B5_W1
        '
        Me.PWM_B5_W1.AllowDrop = True
        Me.PWM_B5_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_B5_W1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_B5_W1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_B5_W1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_B5_W1.ForeColor = System.Drawing.Color.White
        Me.PWM_B5_W1.ItemHeight = 14
        Me.PWM_B5_W1.Location = New System.Drawing.Point(99, 135)
        Me.PWM_B5_W1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PWM_B5_W1.Name = "PWM_B5_W1"
        Me.PWM_B5_W1.Size = New System.Drawing.Size(166, 19)
        Me.PWM_B5_W1.TabIndex = 71
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PWMPage)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Location = New System.Drawing.Point(268, 285)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(163, 19)
        Me.Panel1.TabIndex = 110
        '
        'PWMPage
        '
        Me.PWMPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWMPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWMPage.Dock = System.Windows.Forms.DockStyle.Right
        Me.PWMPage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWMPage.ForeColor = System.Drawing.Color.White
        Me.PWMPage.Location = New System.Drawing.Point(107, 0)
        Me.PWMPage.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.PWMPage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PWMPage.Name = "PWMPage"
        Me.PWMPage.Size = New System.Drawing.Size(56, 20)
        Me.PWMPage.TabIndex = 98
        Me.PWMPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PWMPage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label23
        '
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(0, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(163, 19)
        Me.Label23.TabIndex = 99
        Me.Label23.Text = "Page"
        '
        'PWM_Unassigned
        '
        Me.PWM_Unassigned.AllowDrop = True
        Me.PWM_Unassigned.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PWM_Unassigned.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PWM_Unassigned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWM_Unassigned.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PWM_Unassigned.ForeColor = System.Drawing.Color.Red
        Me.PWM_Unassigned.ItemHeight = 14
        Me.PWM_Unassigned.Location = New System.Drawing.Point(268, 340)
        Me.PWM_Unassigned.Name = "PWM_Unassigned"
        Me.PWM_Unassigned.Size = New System.Drawing.Size(163, 255)
        Me.PWM_Unassigned.TabIndex = 111
        '
        'Label22
        '
        Me.Label22.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(5, 5)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(439, 16)
        Me.Label22.TabIndex = 100
        Me.Label22.Text = "Wheel Assignment for R20 File Export"
        '
        'LocateTab
        '
        Me.LocateTab.Controls.Add(Me.LocateRdo5)
        Me.LocateTab.Controls.Add(Me.LocateRdo4)
        Me.LocateTab.Controls.Add(Me.Label37)
        Me.LocateTab.Controls.Add(Me.LocateRdo3)
        Me.LocateTab.Controls.Add(Me.LocateRdo2)
        Me.LocateTab.Controls.Add(Me.LocateRdo1)
        Me.LocateTab.Controls.Add(Me.LocatesGrd)
        Me.LocateTab.Location = New System.Drawing.Point(4, 4)
        Me.LocateTab.Name = "LocateTab"
        Me.LocateTab.Size = New System.Drawing.Size(452, 237)
        Me.LocateTab.TabIndex = 6
        Me.LocateTab.Text = "Locate Values"
        '
        'LocateRdo5
        '
        Me.LocateRdo5.Location = New System.Drawing.Point(368, 24)
        Me.LocateRdo5.Name = "LocateRdo5"
        Me.LocateRdo5.Size = New System.Drawing.Size(64, 24)
        Me.LocateRdo5.TabIndex = 53
        Me.LocateRdo5.Text = "Clear"
        '
        'LocateRdo4
        '
        Me.LocateRdo4.Location = New System.Drawing.Point(280, 24)
        Me.LocateRdo4.Name = "LocateRdo4"
        Me.LocateRdo4.Size = New System.Drawing.Size(64, 24)
        Me.LocateRdo4.TabIndex = 52
        Me.LocateRdo4.Text = "Lowlight"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(16, 8)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(192, 16)
        Me.Label37.TabIndex = 51
        Me.Label37.Text = "Locate Values"
        '
        'LocateRdo3
        '
        Me.LocateRdo3.Location = New System.Drawing.Point(192, 24)
        Me.LocateRdo3.Name = "LocateRdo3"
        Me.LocateRdo3.Size = New System.Drawing.Size(80, 24)
        Me.LocateRdo3.TabIndex = 3
        Me.LocateRdo3.Text = "Highlight"
        '
        'LocateRdo2
        '
        Me.LocateRdo2.Checked = True
        Me.LocateRdo2.Location = New System.Drawing.Point(104, 24)
        Me.LocateRdo2.Name = "LocateRdo2"
        Me.LocateRdo2.Size = New System.Drawing.Size(88, 24)
        Me.LocateRdo2.TabIndex = 2
        Me.LocateRdo2.TabStop = True
        Me.LocateRdo2.Text = "Locate"
        '
        'LocateRdo1
        '
        Me.LocateRdo1.Location = New System.Drawing.Point(16, 24)
        Me.LocateRdo1.Name = "LocateRdo1"
        Me.LocateRdo1.Size = New System.Drawing.Size(88, 24)
        Me.LocateRdo1.TabIndex = 1
        Me.LocateRdo1.Text = "Power On"
        '
        'LocatesGrd
        '
        Me.LocatesGrd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LocatesGrd.DataMember = ""
        Me.LocatesGrd.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.LocatesGrd.Location = New System.Drawing.Point(3, 51)
        Me.LocatesGrd.Name = "LocatesGrd"
        Me.LocatesGrd.Size = New System.Drawing.Size(446, 183)
        Me.LocatesGrd.TabIndex = 0
        '
        'CellsTab
        '
        Me.CellsTab.Controls.Add(Me.CellTabSplitContainer)
        Me.CellsTab.Location = New System.Drawing.Point(4, 4)
        Me.CellsTab.Name = "CellsTab"
        Me.CellsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.CellsTab.Size = New System.Drawing.Size(452, 237)
        Me.CellsTab.TabIndex = 7
        Me.CellsTab.Text = "Cells"
        Me.CellsTab.UseVisualStyleBackColor = True
        '
        'CellTabSplitContainer
        '
        Me.CellTabSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CellTabSplitContainer.Location = New System.Drawing.Point(3, 3)
        Me.CellTabSplitContainer.Name = "CellTabSplitContainer"
        Me.CellTabSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'CellTabSplitContainer.Panel1
        '
        Me.CellTabSplitContainer.Panel1.Controls.Add(Me.CellsGrd)
        Me.CellTabSplitContainer.Panel1MinSize = 100
        '
        'CellTabSplitContainer.Panel2
        '
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellLayoutGrid1)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabDeleteBtn)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabAddBtn)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabAttributeLinkCheck)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabCountEdt)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabModeCombo)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.Label38)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabCountLbl)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.Label39)
        Me.CellTabSplitContainer.Panel2.Controls.Add(Me.CellTabModeLbl)
        Me.CellTabSplitContainer.Panel2MinSize = 100
        Me.CellTabSplitContainer.Size = New System.Drawing.Size(446, 231)
        Me.CellTabSplitContainer.SplitterDistance = 100
        Me.CellTabSplitContainer.SplitterWidth = 3
        Me.CellTabSplitContainer.TabIndex = 12
        Me.CellTabSplitContainer.TabStop = False
        '
        'CellsGrd
        '
        Me.CellsGrd.AllowDrop = True
        Me.CellsGrd.CausesValidation = False
        Me.CellsGrd.DataMember = ""
        Me.CellsGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CellsGrd.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.CellsGrd.Location = New System.Drawing.Point(0, 0)
        Me.CellsGrd.Name = "CellsGrd"
        Me.CellsGrd.Size = New System.Drawing.Size(446, 100)
        Me.CellsGrd.TabIndex = 2
        '
        'CellTabDeleteBtn
        '
        Me.CellTabDeleteBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellTabDeleteBtn.Location = New System.Drawing.Point(373, 11)
        Me.CellTabDeleteBtn.Name = "CellTabDeleteBtn"
        Me.CellTabDeleteBtn.Size = New System.Drawing.Size(68, 23)
        Me.CellTabDeleteBtn.TabIndex = 19
        Me.CellTabDeleteBtn.Text = "Delete Cell"
        Me.CellTabDeleteBtn.UseVisualStyleBackColor = True
        '
        'CellTabAddBtn
        '
        Me.CellTabAddBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellTabAddBtn.Location = New System.Drawing.Point(299, 11)
        Me.CellTabAddBtn.Name = "CellTabAddBtn"
        Me.CellTabAddBtn.Size = New System.Drawing.Size(68, 23)
        Me.CellTabAddBtn.TabIndex = 18
        Me.CellTabAddBtn.Text = "Add Cell"
        Me.CellTabAddBtn.UseVisualStyleBackColor = True
        '
        'CellTabAttributeLinkCheck
        '
        Me.CellTabAttributeLinkCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellTabAttributeLinkCheck.AutoSize = True
        Me.CellTabAttributeLinkCheck.Checked = True
        Me.CellTabAttributeLinkCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CellTabAttributeLinkCheck.Location = New System.Drawing.Point(177, 17)
        Me.CellTabAttributeLinkCheck.Name = "CellTabAttributeLinkCheck"
        Me.CellTabAttributeLinkCheck.Size = New System.Drawing.Size(116, 17)
        Me.CellTabAttributeLinkCheck.TabIndex = 17
        Me.CellTabAttributeLinkCheck.Text = "&Add Automatically?"
        Me.CellTabAttributeLinkCheck.UseVisualStyleBackColor = True
        '
        'CellTabCountEdt
        '
        Me.CellTabCountEdt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellTabCountEdt.Location = New System.Drawing.Point(130, 16)
        Me.CellTabCountEdt.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.CellTabCountEdt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CellTabCountEdt.Name = "CellTabCountEdt"
        Me.CellTabCountEdt.Size = New System.Drawing.Size(40, 20)
        Me.CellTabCountEdt.TabIndex = 15
        Me.CellTabCountEdt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CellTabModeCombo
        '
        Me.CellTabModeCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellTabModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CellTabModeCombo.Location = New System.Drawing.Point(0, 15)
        Me.CellTabModeCombo.Name = "CellTabModeCombo"
        Me.CellTabModeCombo.Size = New System.Drawing.Size(124, 21)
        Me.CellTabModeCombo.TabIndex = 13
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(174, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(74, 13)
        Me.Label38.TabIndex = 16
        Me.Label38.Text = "Attribute Links"
        '
        'CellTabCountLbl
        '
        Me.CellTabCountLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellTabCountLbl.AutoSize = True
        Me.CellTabCountLbl.Location = New System.Drawing.Point(127, 0)
        Me.CellTabCountLbl.Name = "CellTabCountLbl"
        Me.CellTabCountLbl.Size = New System.Drawing.Size(35, 13)
        Me.CellTabCountLbl.TabIndex = 14
        Me.CellTabCountLbl.Text = "&Count"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(-3, 43)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(59, 13)
        Me.Label39.TabIndex = 21
        Me.Label39.Text = "Cell &Layout"
        '
        'CellTabModeLbl
        '
        Me.CellTabModeLbl.AutoSize = True
        Me.CellTabModeLbl.Location = New System.Drawing.Point(-3, -1)
        Me.CellTabModeLbl.Name = "CellTabModeLbl"
        Me.CellTabModeLbl.Size = New System.Drawing.Size(67, 13)
        Me.CellTabModeLbl.TabIndex = 12
        Me.CellTabModeLbl.Text = "&Mode to add"
        '
        'SwatchImageList
        '
        Me.SwatchImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.SwatchImageList.ImageSize = New System.Drawing.Size(64, 64)
        Me.SwatchImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'FunctionRangeContext
        '
        Me.FunctionRangeContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FRCDelete, Me.MenuItem9, Me.FRCCut, Me.FRCCopy, Me.FRCPaste, Me.MenuItem10, Me.FRCLocate, Me.FRCPower, Me.FRCHighlight, Me.FRCLowlight, Me.FRCClear})
        '
        'FRCDelete
        '
        Me.FRCDelete.Index = 0
        Me.FRCDelete.Text = "Delete"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "-"
        '
        'FRCCut
        '
        Me.FRCCut.Index = 2
        Me.FRCCut.Text = "Cut"
        '
        'FRCCopy
        '
        Me.FRCCopy.Index = 3
        Me.FRCCopy.Text = "Copy"
        '
        'FRCPaste
        '
        Me.FRCPaste.Index = 4
        Me.FRCPaste.Text = "Paste"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'FRCLocate
        '
        Me.FRCLocate.Index = 6
        Me.FRCLocate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FRCLocate_0, Me.FRCLocate_50, Me.FRCLocate_100, Me.FRCLocate_Other})
        Me.FRCLocate.Text = "Locate"
        '
        'FRCLocate_0
        '
        Me.FRCLocate_0.Index = 0
        Me.FRCLocate_0.RadioCheck = True
        Me.FRCLocate_0.Text = "0%"
        '
        'FRCLocate_50
        '
        Me.FRCLocate_50.Index = 1
        Me.FRCLocate_50.RadioCheck = True
        Me.FRCLocate_50.Text = "50%"
        '
        'FRCLocate_100
        '
        Me.FRCLocate_100.Index = 2
        Me.FRCLocate_100.RadioCheck = True
        Me.FRCLocate_100.Text = "100%"
        '
        'FRCLocate_Other
        '
        Me.FRCLocate_Other.Index = 3
        Me.FRCLocate_Other.RadioCheck = True
        Me.FRCLocate_Other.Text = "Other"
        '
        'FRCPower
        '
        Me.FRCPower.Index = 7
        Me.FRCPower.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FRCPowerOn_0, Me.FRCPowerOn_50, Me.FRCPowerOn_100, Me.FRCPowerOn_Other})
        Me.FRCPower.Text = "Power On"
        '
        'FRCPowerOn_0
        '
        Me.FRCPowerOn_0.Index = 0
        Me.FRCPowerOn_0.RadioCheck = True
        Me.FRCPowerOn_0.Text = "0%"
        '
        'FRCPowerOn_50
        '
        Me.FRCPowerOn_50.Index = 1
        Me.FRCPowerOn_50.RadioCheck = True
        Me.FRCPowerOn_50.Text = "50%"
        '
        'FRCPowerOn_100
        '
        Me.FRCPowerOn_100.Index = 2
        Me.FRCPowerOn_100.RadioCheck = True
        Me.FRCPowerOn_100.Text = "100%"
        '
        'FRCPowerOn_Other
        '
        Me.FRCPowerOn_Other.Index = 3
        Me.FRCPowerOn_Other.RadioCheck = True
        Me.FRCPowerOn_Other.Text = "Other"
        '
        'FRCHighlight
        '
        Me.FRCHighlight.Index = 8
        Me.FRCHighlight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FRCHighlight_0, Me.FRCHighlight_50, Me.FRCHighlight_100, Me.FRCHighlight_Other, Me.MenuItem25, Me.FRCHighlight_Remove})
        Me.FRCHighlight.Text = "Highlight"
        '
        'FRCHighlight_0
        '
        Me.FRCHighlight_0.Index = 0
        Me.FRCHighlight_0.RadioCheck = True
        Me.FRCHighlight_0.Text = "0%"
        '
        'FRCHighlight_50
        '
        Me.FRCHighlight_50.Index = 1
        Me.FRCHighlight_50.RadioCheck = True
        Me.FRCHighlight_50.Text = "50%"
        '
        'FRCHighlight_100
        '
        Me.FRCHighlight_100.Index = 2
        Me.FRCHighlight_100.RadioCheck = True
        Me.FRCHighlight_100.Text = "100%"
        '
        'FRCHighlight_Other
        '
        Me.FRCHighlight_Other.Index = 3
        Me.FRCHighlight_Other.RadioCheck = True
        Me.FRCHighlight_Other.Text = "Other"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 4
        Me.MenuItem25.Text = "-"
        '
        'FRCHighlight_Remove
        '
        Me.FRCHighlight_Remove.Index = 5
        Me.FRCHighlight_Remove.Text = "Remove"
        '
        'FRCLowlight
        '
        Me.FRCLowlight.Index = 9
        Me.FRCLowlight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FRCLowlight_0, Me.FRCLowlight_50, Me.FRCLowlight_100, Me.FRCLowlight_Other, Me.MenuItem26, Me.FRCLowlight_Remove})
        Me.FRCLowlight.Text = "Lowlight"
        '
        'FRCLowlight_0
        '
        Me.FRCLowlight_0.Index = 0
        Me.FRCLowlight_0.RadioCheck = True
        Me.FRCLowlight_0.Text = "0%"
        '
        'FRCLowlight_50
        '
        Me.FRCLowlight_50.Index = 1
        Me.FRCLowlight_50.RadioCheck = True
        Me.FRCLowlight_50.Text = "50%"
        '
        'FRCLowlight_100
        '
        Me.FRCLowlight_100.Index = 2
        Me.FRCLowlight_100.RadioCheck = True
        Me.FRCLowlight_100.Text = "100%"
        '
        'FRCLowlight_Other
        '
        Me.FRCLowlight_Other.Index = 3
        Me.FRCLowlight_Other.RadioCheck = True
        Me.FRCLowlight_Other.Text = "Other"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 4
        Me.MenuItem26.Text = "-"
        '
        'FRCLowlight_Remove
        '
        Me.FRCLowlight_Remove.Index = 5
        Me.FRCLowlight_Remove.Text = "Remove"
        '
        'FRCClear
        '
        Me.FRCClear.Index = 10
        Me.FRCClear.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FRCClear_0, Me.FRCClear_50, Me.FRCClear_100, Me.FRCClear_Other, Me.MenuItem24, Me.FRCClear_Remove})
        Me.FRCClear.Text = "Clear"
        '
        'FRCClear_0
        '
        Me.FRCClear_0.Index = 0
        Me.FRCClear_0.RadioCheck = True
        Me.FRCClear_0.Text = "0%"
        '
        'FRCClear_50
        '
        Me.FRCClear_50.Index = 1
        Me.FRCClear_50.RadioCheck = True
        Me.FRCClear_50.Text = "50%"
        '
        'FRCClear_100
        '
        Me.FRCClear_100.Index = 2
        Me.FRCClear_100.RadioCheck = True
        Me.FRCClear_100.Text = "100%"
        '
        'FRCClear_Other
        '
        Me.FRCClear_Other.Index = 3
        Me.FRCClear_Other.RadioCheck = True
        Me.FRCClear_Other.Text = "Other"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 4
        Me.MenuItem24.Text = "-"
        '
        'FRCClear_Remove
        '
        Me.FRCClear_Remove.Index = 5
        Me.FRCClear_Remove.Text = "Remove"
        '
        'GenericContext
        '
        Me.GenericContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.GRemove})
        '
        'GRemove
        '
        Me.GRemove.Index = 0
        Me.GRemove.Text = "Delete"
        '
        'AttributeContext
        '
        Me.AttributeContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AttrPaste, Me.MenuItem21, Me.AttrRemove, Me.MenuItem20, Me.AddCondition})
        '
        'AttrPaste
        '
        Me.AttrPaste.Index = 0
        Me.AttrPaste.Text = "Paste"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 1
        Me.MenuItem21.Text = "-"
        '
        'AttrRemove
        '
        Me.AttrRemove.Index = 2
        Me.AttrRemove.Text = "Delete"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 3
        Me.MenuItem20.Text = "-"
        '
        'AddCondition
        '
        Me.AddCondition.Index = 4
        Me.AddCondition.Text = "Add Condition"
        '
        'MacroContext
        '
        Me.MacroContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MacroAddPalettePop, Me.MacroRemovePop})
        '
        'MacroAddPalettePop
        '
        Me.MacroAddPalettePop.Index = 0
        Me.MacroAddPalettePop.Text = "Add Step"
        '
        'MacroRemovePop
        '
        Me.MacroRemovePop.Index = 1
        Me.MacroRemovePop.Text = "Delete"
        '
        'ModeContext
        '
        Me.ModeContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ModeRemove, Me.ModeOffset})
        '
        'ModeRemove
        '
        Me.ModeRemove.Index = 0
        Me.ModeRemove.Text = "Delete"
        '
        'ModeOffset
        '
        Me.ModeOffset.Index = 1
        Me.ModeOffset.Text = "Auto Offset"
        '
        'FunctionContext
        '
        Me.FunctionContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FCCut, Me.FCCopy, Me.FCPaste, Me.MenuItem23, Me.FCDelete, Me.MenuItem19, Me.FCLocate, Me.FCPowerOn, Me.FCHighlight, Me.FCLowlight, Me.FCClear})
        '
        'FCCut
        '
        Me.FCCut.Index = 0
        Me.FCCut.Text = "Cut"
        '
        'FCCopy
        '
        Me.FCCopy.Index = 1
        Me.FCCopy.Text = "Copy"
        '
        'FCPaste
        '
        Me.FCPaste.Index = 2
        Me.FCPaste.Text = "Paste"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 3
        Me.MenuItem23.Text = "-"
        '
        'FCDelete
        '
        Me.FCDelete.Index = 4
        Me.FCDelete.Text = "Delete"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 5
        Me.MenuItem19.Text = "-"
        '
        'FCLocate
        '
        Me.FCLocate.Index = 6
        Me.FCLocate.Text = "Locate"
        '
        'FCPowerOn
        '
        Me.FCPowerOn.Index = 7
        Me.FCPowerOn.Text = "Power On"
        '
        'FCHighlight
        '
        Me.FCHighlight.Index = 8
        Me.FCHighlight.Text = "Highlight"
        '
        'FCLowlight
        '
        Me.FCLowlight.Index = 9
        Me.FCLowlight.Text = "Lowlight"
        '
        'FCClear
        '
        Me.FCClear.Index = 10
        Me.FCClear.Text = "Clear"
        '
        'ConditionContext
        '
        Me.ConditionContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CCPaste, Me.MenuItem22, Me.CCDelete})
        '
        'CCPaste
        '
        Me.CCPaste.Index = 0
        Me.CCPaste.Text = "Paste"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 1
        Me.MenuItem22.Text = "-"
        '
        'CCDelete
        '
        Me.CCDelete.Index = 2
        Me.CCDelete.Text = "Delete"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadingLbl, Me.FileLoadProgress})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 242)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(711, 22)
        Me.StatusStrip1.TabIndex = 2
        '
        'LoadingLbl
        '
        Me.LoadingLbl.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.LoadingLbl.Name = "LoadingLbl"
        Me.LoadingLbl.Size = New System.Drawing.Size(205, 17)
        Me.LoadingLbl.Text = "Loading Personality File please wait ..."
        Me.LoadingLbl.Visible = False
        '
        'FileLoadProgress
        '
        Me.FileLoadProgress.Name = "FileLoadProgress"
        Me.FileLoadProgress.Size = New System.Drawing.Size(444, 16)
        Me.FileLoadProgress.Step = 20
        Me.FileLoadProgress.Visible = False
        '
        'MainSplitContainer
        '
        Me.MainSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.MainSplitContainer.Name = "MainSplitContainer"
        '
        'MainSplitContainer.Panel1
        '
        Me.MainSplitContainer.Panel1.Controls.Add(Me.FixtureTree)
        Me.MainSplitContainer.Panel1MinSize = 100
        '
        'MainSplitContainer.Panel2
        '
        Me.MainSplitContainer.Panel2.Controls.Add(Me.ViewTabPages)
        Me.MainSplitContainer.Panel2MinSize = 100
        Me.MainSplitContainer.Size = New System.Drawing.Size(711, 242)
        Me.MainSplitContainer.SplitterDistance = 248
        Me.MainSplitContainer.SplitterWidth = 3
        Me.MainSplitContainer.TabIndex = 4
        '
        'DefaultImages
        '
        Me.DefaultImages.ImageStream = CType(resources.GetObject("DefaultImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DefaultImages.TransparentColor = System.Drawing.Color.Transparent
        Me.DefaultImages.Images.SetKeyName(0, "Function")
        Me.DefaultImages.Images.SetKeyName(1, "Fixture")
        Me.DefaultImages.Images.SetKeyName(2, "Condition")
        Me.DefaultImages.Images.SetKeyName(3, "Attribute")
        Me.DefaultImages.Images.SetKeyName(4, "Manual")
        Me.DefaultImages.Images.SetKeyName(5, "History")
        Me.DefaultImages.Images.SetKeyName(6, "Physical")
        Me.DefaultImages.Images.SetKeyName(7, "Unknown")
        Me.DefaultImages.Images.SetKeyName(8, "Mode")
        Me.DefaultImages.Images.SetKeyName(9, "Macro")
        Me.DefaultImages.Images.SetKeyName(10, "Palette")
        Me.DefaultImages.Images.SetKeyName(11, "Magnet")
        Me.DefaultImages.Images.SetKeyName(12, "Smilie")
        Me.DefaultImages.Images.SetKeyName(13, "Intensity")
        Me.DefaultImages.Images.SetKeyName(14, "Pan/Tilt")
        Me.DefaultImages.Images.SetKeyName(15, "Gobo")
        Me.DefaultImages.Images.SetKeyName(16, "Beam")
        Me.DefaultImages.Images.SetKeyName(17, "Colour")
        Me.DefaultImages.Images.SetKeyName(18, "Effect")
        Me.DefaultImages.Images.SetKeyName(19, "Special")
        Me.DefaultImages.Images.SetKeyName(20, "Cell")
        Me.DefaultImages.Images.SetKeyName(21, "CellMaster")
        Me.DefaultImages.Images.SetKeyName(22, "Cells")
        Me.DefaultImages.Images.SetKeyName(23, "AttributeLink")
        '
        'CellContext
        '
        Me.CellContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.DeleteCellMenuItem, Me.AddLinkMenuItem})
        '
        'DeleteCellMenuItem
        '
        Me.DeleteCellMenuItem.Index = 0
        Me.DeleteCellMenuItem.Text = "&Delete Cell"
        '
        'AddLinkMenuItem
        '
        Me.AddLinkMenuItem.Index = 1
        Me.AddLinkMenuItem.Text = "Add Attribute &Link"
        '
        'CellLayoutGrid1
        '
        Me.CellLayoutGrid1.AllowDrop = True
        Me.CellLayoutGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CellLayoutGrid1.AutoScroll = True
        Me.CellLayoutGrid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CellLayoutGrid1.Data = Me.CellsGrd
        Me.CellLayoutGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CellLayoutGrid1.GridSize = New System.Drawing.Point(30, 30)
        Me.CellLayoutGrid1.Location = New System.Drawing.Point(0, 59)
        Me.CellLayoutGrid1.Name = "CellLayoutGrid1"
        Me.CellLayoutGrid1.Size = New System.Drawing.Size(446, 28)
        Me.CellLayoutGrid1.TabIndex = 22
        '
        'PersWiz
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(711, 264)
        Me.Controls.Add(Me.MainSplitContainer)
        Me.Controls.Add(Me.StatusStrip1)
        Me.MyHelp.SetHelpKeyword(Me, "Introduction")
        Me.MyHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(200, 200)
        Me.Name = "PersWiz"
        Me.MyHelp.SetShowHelp(Me, True)
        Me.Text = "Personality Builder"
        Me.ViewTabPages.ResumeLayout(False)
        Me.PropertiesTab.ResumeLayout(False)
        Me.PropertiesTabSplitContainer.Panel1.ResumeLayout(False)
        Me.PropertiesTabSplitContainer.Panel2.ResumeLayout(False)
        CType(Me.PropertiesTabSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PropertiesTabSplitContainer.ResumeLayout(False)
        Me.Picker.ResumeLayout(False)
        Me.AttributeTab.ResumeLayout(False)
        Me.FunctionTab.ResumeLayout(False)
        Me.FunctionPicker.ResumeLayout(False)
        Me.ITab.ResumeLayout(False)
        Me.PTab.ResumeLayout(False)
        Me.CTab.ResumeLayout(False)
        Me.GTab.ResumeLayout(False)
        Me.BTab.ResumeLayout(False)
        Me.ETab.ResumeLayout(False)
        Me.STab.ResumeLayout(False)
        Me.CreatedTab.ResumeLayout(False)
        Me.CurrentFuncTab.ResumeLayout(False)
        Me.HistoryTab.ResumeLayout(False)
        Me.ModeTab.ResumeLayout(False)
        Me.MacroTab.ResumeLayout(False)
        Me.PalettesTab.ResumeLayout(False)
        Me.PhysicalTab.ResumeLayout(False)
        Me.SwatchTab.ResumeLayout(False)
        Me.ValueTab.ResumeLayout(False)
        Me.ValueTab.PerformLayout()
        CType(Me.ValuesGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ChannelsTab.ResumeLayout(False)
        CType(Me.ChannelsGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WheelMappingTab.ResumeLayout(False)
        Me.WheelMappingTabForm.ResumeLayout(False)
        Me.WheelTab.ResumeLayout(False)
        Me.WheelTab.PerformLayout()
        CType(Me.WMPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PWheelTab.ResumeLayout(False)
        Me.classicWheelGrid.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PWMPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LocateTab.ResumeLayout(False)
        CType(Me.LocatesGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CellsTab.ResumeLayout(False)
        Me.CellTabSplitContainer.Panel1.ResumeLayout(False)
        Me.CellTabSplitContainer.Panel2.ResumeLayout(False)
        Me.CellTabSplitContainer.Panel2.PerformLayout()
        CType(Me.CellTabSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CellTabSplitContainer.ResumeLayout(False)
        CType(Me.CellsGrd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CellTabCountEdt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MainSplitContainer.Panel1.ResumeLayout(False)
        Me.MainSplitContainer.Panel2.ResumeLayout(False)
        CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
