Partial Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnMapLegend As System.Windows.Forms.Button
    Friend WithEvents btnRevertChanges As System.Windows.Forms.Button
    Friend WithEvents CheckBoxCountyGrids As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearElements As System.Windows.Forms.Button
    Friend WithEvents TabDates As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultRemarks As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_PolygonRemarks As System.Windows.Forms.CheckBox
    Friend WithEvents TabReports As System.Windows.Forms.TabPage
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnReportGridList As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnReportGridChanges As System.Windows.Forms.Button
    Friend WithEvents btnSaveMapImage As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnPrintMapImage As System.Windows.Forms.Button
    Friend WithEvents btnViewGridChanges As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents PrintDocument_PrintImage As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnSaveMapImage2 As System.Windows.Forms.Button
    Friend WithEvents btnPrintMapImage2 As System.Windows.Forms.Button
    Friend WithEvents PrintDocument_GridListReport As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnModeAdd As System.Windows.Forms.Button
    Friend WithEvents btnModeDelete As System.Windows.Forms.Button
    Friend WithEvents btnModeModify As System.Windows.Forms.Button
    Friend WithEvents btnModeCopy As System.Windows.Forms.Button
    Friend WithEvents btnModeUndo As System.Windows.Forms.Button
    Friend WithEvents btnModeModifyRemarks As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents PrintDocument_GridChangesReport As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnModeDateView As System.Windows.Forms.Button
    Friend WithEvents CheckBox_HidePolygons As System.Windows.Forms.CheckBox
    Friend WithEvents TabLatLong As System.Windows.Forms.TabPage
    Friend WithEvents btnJumpToLatLong As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtJumpToLat As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtJumpToLong As System.Windows.Forms.TextBox
    Friend WithEvents btnJumpToLatLongClear As System.Windows.Forms.Button
    Friend WithEvents btnJumpToLatLongRemove As System.Windows.Forms.Button
    Friend WithEvents Timer_LockRefresh As System.Windows.Forms.Timer
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtJumpToGrid As System.Windows.Forms.TextBox
    Friend WithEvents btnJumpToGrid As System.Windows.Forms.Button
    Friend WithEvents btnZoomIN As System.Windows.Forms.Button

End Class
