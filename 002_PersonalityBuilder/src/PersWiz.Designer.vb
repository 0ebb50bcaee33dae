Partial Class PersWiz
    Inherits System.Windows.Forms.Form

    Friend WithEvents VCells As System.Windows.Forms.MenuItem
    Friend WithEvents CellContext As System.Windows.Forms.ContextMenu
    Friend WithEvents DeleteCellMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddLinkMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents WheelCompatibilityAttributesCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ChannelsCompatibilityAttributesCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PropertiesTabSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents Picker As System.Windows.Forms.TabControl
    Friend WithEvents AttributeTab As System.Windows.Forms.TabPage
    Friend WithEvents AttributeList As System.Windows.Forms.ListView
    Friend WithEvents FunctionTab As System.Windows.Forms.TabPage
    Friend WithEvents FunctionPicker As System.Windows.Forms.TabControl
    Friend WithEvents ITab As System.Windows.Forms.TabPage
    Friend WithEvents ILst As System.Windows.Forms.ListView
    Friend WithEvents PTab As System.Windows.Forms.TabPage
    Friend WithEvents PLst As System.Windows.Forms.ListView
    Friend WithEvents CTab As System.Windows.Forms.TabPage
    Friend WithEvents CLst As System.Windows.Forms.ListView
    Friend WithEvents GTab As System.Windows.Forms.TabPage
    Friend WithEvents GLst As System.Windows.Forms.ListView
    Friend WithEvents BTab As System.Windows.Forms.TabPage
    Friend WithEvents BLst As System.Windows.Forms.ListView
    Friend WithEvents ETab As System.Windows.Forms.TabPage
    Friend WithEvents ELst As System.Windows.Forms.ListView
    Friend WithEvents STab As System.Windows.Forms.TabPage
    Friend WithEvents SLst As System.Windows.Forms.ListView
    Friend WithEvents CreatedTab As System.Windows.Forms.TabPage
    Friend WithEvents CreatedList As System.Windows.Forms.ListView
    Friend WithEvents CurrentFuncTab As System.Windows.Forms.TabPage
    Friend WithEvents CurrentFuncLst As System.Windows.Forms.ListView
    Friend WithEvents HistoryTab As System.Windows.Forms.TabPage
    Friend WithEvents HistoriesList As System.Windows.Forms.ListView
    Friend WithEvents ModeTab As System.Windows.Forms.TabPage
    Friend WithEvents ModesList As System.Windows.Forms.ListView
    Friend WithEvents MacroTab As System.Windows.Forms.TabPage
    Friend WithEvents BtnAutoMacro As System.Windows.Forms.Button
    Friend WithEvents MacroList As System.Windows.Forms.ListView
    Friend WithEvents PalettesTab As System.Windows.Forms.TabPage
    Friend WithEvents AutoPaletteBtn As System.Windows.Forms.Button
    Friend WithEvents PalettesLst As System.Windows.Forms.ListView
End Class
