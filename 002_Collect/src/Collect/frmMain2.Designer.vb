Namespace Collect
Partial Public Class frmMain2
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain2))
		Me.MainMenu = New System.Windows.Forms.MainMenu
		Me.mnuFile = New System.Windows.Forms.MenuItem
		Me.mnuOpenDb = New System.Windows.Forms.MenuItem
		Me.MenuItem5 = New System.Windows.Forms.MenuItem
		Me.mnuFirstItem = New System.Windows.Forms.MenuItem
		Me.mnuPreviousItem = New System.Windows.Forms.MenuItem
		Me.mnuNextItem = New System.Windows.Forms.MenuItem
		Me.mnuLastItem = New System.Windows.Forms.MenuItem
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.mnuSelectPrinter = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.mnuExit = New System.Windows.Forms.MenuItem
		Me.mnuFind = New System.Windows.Forms.MenuItem
		Me.mnuFindAnything = New System.Windows.Forms.MenuItem
		Me.mnuFindDialog = New System.Windows.Forms.MenuItem
		Me.MenuItem4 = New System.Windows.Forms.MenuItem
		Me.mnuClearSearch = New System.Windows.Forms.MenuItem
		Me.mnuReports = New System.Windows.Forms.MenuItem
		Me.mnuDetailedReport = New System.Windows.Forms.MenuItem
		Me.mnuReports001 = New System.Windows.Forms.MenuItem
		Me.mnuReports002 = New System.Windows.Forms.MenuItem
		Me.mnuReports003 = New System.Windows.Forms.MenuItem
		Me.mnuReports004 = New System.Windows.Forms.MenuItem
		Me.mnuReports005 = New System.Windows.Forms.MenuItem
		Me.mnuReports006 = New System.Windows.Forms.MenuItem
		Me.mnuReports007 = New System.Windows.Forms.MenuItem
		Me.mnuReports008 = New System.Windows.Forms.MenuItem
		Me.mnuReports009 = New System.Windows.Forms.MenuItem
		Me.mnuReports010 = New System.Windows.Forms.MenuItem
		Me.mnuReports011 = New System.Windows.Forms.MenuItem
		Me.mnuReports012 = New System.Windows.Forms.MenuItem
		Me.mnuReports013 = New System.Windows.Forms.MenuItem
		Me.mnuReports014 = New System.Windows.Forms.MenuItem
		Me.mnuReports015 = New System.Windows.Forms.MenuItem
		Me.mnuReports016 = New System.Windows.Forms.MenuItem
		Me.mnuReports017 = New System.Windows.Forms.MenuItem
		Me.mnuReports018 = New System.Windows.Forms.MenuItem
		Me.mnuReports019 = New System.Windows.Forms.MenuItem
		Me.mnuReports020 = New System.Windows.Forms.MenuItem
		Me.mnuSetupReportDialog = New System.Windows.Forms.MenuItem
		Me.mnuSetup = New System.Windows.Forms.MenuItem
		Me.mnuSetupItems = New System.Windows.Forms.MenuItem
		Me.mnuTools = New System.Windows.Forms.MenuItem
		Me.mnuBackup = New System.Windows.Forms.MenuItem
		Me.mnuRestore = New System.Windows.Forms.MenuItem
		Me.MenuItem9 = New System.Windows.Forms.MenuItem
		Me.MenuItem7 = New System.Windows.Forms.MenuItem
		Me.MenuItem10 = New System.Windows.Forms.MenuItem
		Me.mnuSetPassword = New System.Windows.Forms.MenuItem
		Me.MenuItem6 = New System.Windows.Forms.MenuItem
		Me.mnuEditDefFile = New System.Windows.Forms.MenuItem
		Me.MenuItem8 = New System.Windows.Forms.MenuItem
		Me.mnuRebuildIndex = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.mnuStartOver = New System.Windows.Forms.MenuItem
		Me.mnuHelp = New System.Windows.Forms.MenuItem
		Me.mnuDebug = New System.Windows.Forms.MenuItem
		Me.mnuCreateRandomData = New System.Windows.Forms.MenuItem
		Me.mnuUpgrade = New System.Windows.Forms.MenuItem
		Me.mnuSepUpgrade = New System.Windows.Forms.MenuItem
		Me.mnuHelpContents = New System.Windows.Forms.MenuItem
		Me.mnuAbout = New System.Windows.Forms.MenuItem
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
		Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
		Me.timerDebug = New System.Windows.Forms.Timer(Me.components)
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.ToolBar1 = New System.Windows.Forms.ToolBar
		Me.tbarAdd = New System.Windows.Forms.ToolBarButton
		Me.tbarEdit = New System.Windows.Forms.ToolBarButton
		Me.tbarDelete = New System.Windows.Forms.ToolBarButton
		Me.tbarCopy = New System.Windows.Forms.ToolBarButton
		Me.tbarPrint = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
		Me.tbarFirst = New System.Windows.Forms.ToolBarButton
		Me.tbarPrev = New System.Windows.Forms.ToolBarButton
		Me.tbarNext = New System.Windows.Forms.ToolBarButton
		Me.tbarLast = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
		Me.tbarSaveTop = New System.Windows.Forms.ToolBarButton
		Me.tbarCancelTop = New System.Windows.Forms.ToolBarButton
		Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
		Me.tbarRefresh = New System.Windows.Forms.ToolBarButton
		Me.imgList24by24 = New System.Windows.Forms.ImageList(Me.components)
		Me.pnlListBox = New System.Windows.Forms.Panel
		Me.lstItem = New System.Windows.Forms.ListBox
		Me.pnlWork = New System.Windows.Forms.Panel
		Me.pnlGlobal = New System.Windows.Forms.Panel
		Me.Splitter1 = New System.Windows.Forms.Splitter
		Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
		Me.StatusBar1 = New System.Windows.Forms.StatusBar
		Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
		Me.imgList100by100 = New System.Windows.Forms.ImageList(Me.components)
		Me.pnlListBox.SuspendLayout()
		Me.pnlGlobal.SuspendLayout()
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'MainMenu
		'
		Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuFind, Me.mnuReports, Me.mnuSetup, Me.mnuTools, Me.mnuHelp})
		'
		'mnuFile
		'
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenDb, Me.MenuItem5, Me.mnuFirstItem, Me.mnuPreviousItem, Me.mnuNextItem, Me.mnuLastItem, Me.MenuItem1, Me.mnuSelectPrinter, Me.MenuItem3, Me.mnuExit})
		Me.mnuFile.Text = "&File"
		'
		'mnuOpenDb
		'
		Me.mnuOpenDb.Index = 0
		Me.mnuOpenDb.Shortcut = System.Windows.Forms.Shortcut.CtrlO
		Me.mnuOpenDb.Text = "&Open Database..."
		'
		'MenuItem5
		'
		Me.MenuItem5.Index = 1
		Me.MenuItem5.Text = "-"
		Me.MenuItem5.Visible = False
		'
		'mnuFirstItem
		'
		Me.mnuFirstItem.Index = 2
		Me.mnuFirstItem.Shortcut = System.Windows.Forms.Shortcut.CtrlF
		Me.mnuFirstItem.Text = "&First item.."
		Me.mnuFirstItem.Visible = False
		'
		'mnuPreviousItem
		'
		Me.mnuPreviousItem.Index = 3
		Me.mnuPreviousItem.Shortcut = System.Windows.Forms.Shortcut.CtrlP
		Me.mnuPreviousItem.Text = "&Previous item.."
		Me.mnuPreviousItem.Visible = False
		'
		'mnuNextItem
		'
		Me.mnuNextItem.Index = 4
		Me.mnuNextItem.Shortcut = System.Windows.Forms.Shortcut.CtrlN
		Me.mnuNextItem.Text = "&Next item.."
		Me.mnuNextItem.Visible = False
		'
		'mnuLastItem
		'
		Me.mnuLastItem.Index = 5
		Me.mnuLastItem.Shortcut = System.Windows.Forms.Shortcut.CtrlL
		Me.mnuLastItem.Text = "&Last item.."
		Me.mnuLastItem.Visible = False
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 6
		Me.MenuItem1.Text = "-"
		'
		'mnuSelectPrinter
		'
		Me.mnuSelectPrinter.Index = 7
		Me.mnuSelectPrinter.Text = "&Setup Printer..."
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 8
		Me.MenuItem3.Text = "-"
		'
		'mnuExit
		'
		Me.mnuExit.Index = 9
		Me.mnuExit.Text = "E&xit"
		'
		'mnuFind
		'
		Me.mnuFind.Index = 1
		Me.mnuFind.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFindAnything, Me.mnuFindDialog, Me.MenuItem4, Me.mnuClearSearch})
		Me.mnuFind.Text = "F&ind"
		'
		'mnuFindAnything
		'
		Me.mnuFindAnything.Index = 0
		Me.mnuFindAnything.Text = "&Find anything..."
		'
		'mnuFindDialog
		'
		Me.mnuFindDialog.Index = 1
		Me.mnuFindDialog.Text = "Find &item..."
		'
		'MenuItem4
		'
		Me.MenuItem4.Index = 2
		Me.MenuItem4.Text = "-"
		'
		'mnuClearSearch
		'
		Me.mnuClearSearch.Index = 3
		Me.mnuClearSearch.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
		Me.mnuClearSearch.Text = "&Clear Search"
		'
		'mnuReports
		'
		Me.mnuReports.Index = 2
		Me.mnuReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDetailedReport, Me.mnuReports001, Me.mnuReports002, Me.mnuReports003, Me.mnuReports004, Me.mnuReports005, Me.mnuReports006, Me.mnuReports007, Me.mnuReports008, Me.mnuReports009, Me.mnuReports010, Me.mnuReports011, Me.mnuReports012, Me.mnuReports013, Me.mnuReports014, Me.mnuReports015, Me.mnuReports016, Me.mnuReports017, Me.mnuReports018, Me.mnuReports019, Me.mnuReports020, Me.mnuSetupReportDialog})
		Me.mnuReports.Text = "&Reports"
		'
		'mnuDetailedReport
		'
		Me.mnuDetailedReport.Index = 0
		Me.mnuDetailedReport.Text = "&Detailed Report"
		'
		'mnuReports001
		'
		Me.mnuReports001.Index = 1
		Me.mnuReports001.Text = "001"
		'
		'mnuReports002
		'
		Me.mnuReports002.Index = 2
		Me.mnuReports002.Text = "002"
		'
		'mnuReports003
		'
		Me.mnuReports003.Index = 3
		Me.mnuReports003.Text = "003"
		'
		'mnuReports004
		'
		Me.mnuReports004.Index = 4
		Me.mnuReports004.Text = "004"
		'
		'mnuReports005
		'
		Me.mnuReports005.Index = 5
		Me.mnuReports005.Text = "005"
		'
		'mnuReports006
		'
		Me.mnuReports006.Index = 6
		Me.mnuReports006.Text = "006"
		'
		'mnuReports007
		'
		Me.mnuReports007.Index = 7
		Me.mnuReports007.Text = "007"
		'
		'mnuReports008
		'
		Me.mnuReports008.Index = 8
		Me.mnuReports008.Text = "008"
		'
		'mnuReports009
		'
		Me.mnuReports009.Index = 9
		Me.mnuReports009.Text = "009"
		'
		'mnuReports010
		'
		Me.mnuReports010.Index = 10
		Me.mnuReports010.Text = "010"
		'
		'mnuReports011
		'
		Me.mnuReports011.Index = 11
		Me.mnuReports011.Text = "011"
		'
		'mnuReports012
		'
		Me.mnuReports012.Index = 12
		Me.mnuReports012.Text = "012"
		'
		'mnuReports013
		'
		Me.mnuReports013.Index = 13
		Me.mnuReports013.Text = "013"
		'
		'mnuReports014
		'
		Me.mnuReports014.Index = 14
		Me.mnuReports014.Text = "014"
		'
		'mnuReports015
		'
		Me.mnuReports015.Index = 15
		Me.mnuReports015.Text = "015"
		'
		'mnuReports016
		'
		Me.mnuReports016.Index = 16
		Me.mnuReports016.Text = "016"
		'
		'mnuReports017
		'
		Me.mnuReports017.Index = 17
		Me.mnuReports017.Text = "017"
		'
		'mnuReports018
		'
		Me.mnuReports018.Index = 18
		Me.mnuReports018.Text = "018"
		'
		'mnuReports019
		'
		Me.mnuReports019.Index = 19
		Me.mnuReports019.Text = "019"
		'
		'mnuReports020
		'
		Me.mnuReports020.Index = 20
		Me.mnuReports020.Text = "020"
		'
		'mnuSetupReportDialog
		'
		Me.mnuSetupReportDialog.Index = 21
		Me.mnuSetupReportDialog.Text = "&Setup Reports..."
		'
		'mnuSetup
		'
		Me.mnuSetup.Index = 3
		Me.mnuSetup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetupItems})
		Me.mnuSetup.Text = "&Setup"
		'
		'mnuSetupItems
		'
		Me.mnuSetupItems.Index = 0
		Me.mnuSetupItems.Text = "&Setup Items..."
		'
		'mnuTools
		'
		Me.mnuTools.Index = 4
		Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBackup, Me.mnuRestore, Me.MenuItem9, Me.MenuItem7, Me.MenuItem10, Me.mnuSetPassword, Me.MenuItem6, Me.mnuEditDefFile, Me.MenuItem8, Me.mnuRebuildIndex, Me.MenuItem2, Me.mnuStartOver})
		Me.mnuTools.Text = "&Tools"
		'
		'mnuBackup
		'
		Me.mnuBackup.Index = 0
		Me.mnuBackup.Text = "&Backup..."
		'
		'mnuRestore
		'
		Me.mnuRestore.Index = 1
		Me.mnuRestore.Text = "&Restore..."
		'
		'MenuItem9
		'
		Me.MenuItem9.Index = 2
		Me.MenuItem9.Text = "-"
		Me.MenuItem9.Visible = False
		'
		'MenuItem7
		'
		Me.MenuItem7.Index = 3
		Me.MenuItem7.Text = "E&xport Data..."
		Me.MenuItem7.Visible = False
		'
		'MenuItem10
		'
		Me.MenuItem10.Index = 4
		Me.MenuItem10.Text = "-"
		'
		'mnuSetPassword
		'
		Me.mnuSetPassword.Index = 5
		Me.mnuSetPassword.Text = "Set &Password..."
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 6
		Me.MenuItem6.Text = "-"
		'
		'mnuEditDefFile
		'
		Me.mnuEditDefFile.Index = 7
		Me.mnuEditDefFile.Text = "&Edit Database Setup File..."
		'
		'MenuItem8
		'
		Me.MenuItem8.Index = 8
		Me.MenuItem8.Text = "-"
		'
		'mnuRebuildIndex
		'
		Me.mnuRebuildIndex.Index = 9
		Me.mnuRebuildIndex.Text = "Rebuild &index..."
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 10
		Me.MenuItem2.Text = "-"
		'
		'mnuStartOver
		'
		Me.mnuStartOver.Index = 11
		Me.mnuStartOver.Text = "&Start over..."
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 5
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDebug, Me.mnuCreateRandomData, Me.mnuUpgrade, Me.mnuSepUpgrade, Me.mnuHelpContents, Me.mnuAbout})
		Me.mnuHelp.Text = "&Help"
		'
		'mnuDebug
		'
		Me.mnuDebug.Index = 0
		Me.mnuDebug.Text = "&Debug Statements..."
		Me.mnuDebug.Visible = False
		'
		'mnuCreateRandomData
		'
		Me.mnuCreateRandomData.Index = 1
		Me.mnuCreateRandomData.Text = "&Create Random Data..."
		Me.mnuCreateRandomData.Visible = False
		'
		'mnuUpgrade
		'
		Me.mnuUpgrade.Index = 2
		Me.mnuUpgrade.Text = "&Upgrade Website Link..."
		'
		'mnuSepUpgrade
		'
		Me.mnuSepUpgrade.Index = 3
		Me.mnuSepUpgrade.Text = "-"
		'
		'mnuHelpContents
		'
		Me.mnuHelpContents.Index = 4
		Me.mnuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
		Me.mnuHelpContents.Text = "&Help..."
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 5
		Me.mnuAbout.Text = "&About..."
		'
		'Timer1
		'
		Me.Timer1.Enabled = True
		Me.Timer1.Interval = 1
		'
		'PrintPreviewDialog1
		'
		Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
		Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
		Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
		Me.PrintPreviewDialog1.Enabled = True
		Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
		Me.PrintPreviewDialog1.Location = New System.Drawing.Point(144, 33)
		Me.PrintPreviewDialog1.MinimumSize = New System.Drawing.Size(375, 250)
		Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
		Me.PrintPreviewDialog1.TransparencyKey = System.Drawing.Color.Empty
		Me.PrintPreviewDialog1.Visible = False
		'
		'ImageList1
		'
		Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		'
		'ToolBar1
		'
		Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbarAdd, Me.tbarEdit, Me.tbarDelete, Me.tbarCopy, Me.tbarPrint, Me.ToolBarButton1, Me.tbarFirst, Me.tbarPrev, Me.tbarNext, Me.tbarLast, Me.ToolBarButton2, Me.tbarSaveTop, Me.tbarCancelTop, Me.ToolBarButton5, Me.tbarRefresh})
		Me.ToolBar1.ButtonSize = New System.Drawing.Size(24, 24)
		Me.ToolBar1.DropDownArrows = True
		Me.ToolBar1.ImageList = Me.imgList24by24
		Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
		Me.ToolBar1.Name = "ToolBar1"
		Me.ToolBar1.ShowToolTips = True
		Me.ToolBar1.Size = New System.Drawing.Size(600, 36)
		Me.ToolBar1.TabIndex = 108
		'
		'tbarAdd
		'
		Me.tbarAdd.ImageIndex = 0
		Me.tbarAdd.Tag = "add"
		Me.tbarAdd.ToolTipText = "Add new item"
		'
		'tbarEdit
		'
		Me.tbarEdit.ImageIndex = 10
		Me.tbarEdit.Tag = "edit"
		Me.tbarEdit.ToolTipText = "Edit item"
		'
		'tbarDelete
		'
		Me.tbarDelete.ImageIndex = 11
		Me.tbarDelete.Tag = "delete"
		Me.tbarDelete.ToolTipText = "Delete item"
		'
		'tbarCopy
		'
		Me.tbarCopy.ImageIndex = 2
		Me.tbarCopy.Tag = "copy"
		Me.tbarCopy.ToolTipText = "Copy item"
		'
		'tbarPrint
		'
		Me.tbarPrint.ImageIndex = 12
		Me.tbarPrint.Tag = "print"
		Me.tbarPrint.ToolTipText = "Print this item"
		'
		'ToolBarButton1
		'
		Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbarFirst
		'
		Me.tbarFirst.ImageIndex = 3
		Me.tbarFirst.Tag = "first"
		Me.tbarFirst.ToolTipText = "Goto first item"
		'
		'tbarPrev
		'
		Me.tbarPrev.ImageIndex = 5
		Me.tbarPrev.Tag = "prev"
		Me.tbarPrev.ToolTipText = "Goto previous item"
		'
		'tbarNext
		'
		Me.tbarNext.ImageIndex = 6
		Me.tbarNext.Tag = "next"
		Me.tbarNext.ToolTipText = "Goto next item"
		'
		'tbarLast
		'
		Me.tbarLast.ImageIndex = 4
		Me.tbarLast.Tag = "last"
		Me.tbarLast.ToolTipText = "Goto last item"
		'
		'ToolBarButton2
		'
		Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbarSaveTop
		'
		Me.tbarSaveTop.ImageIndex = 9
		Me.tbarSaveTop.Tag = "save"
		Me.tbarSaveTop.ToolTipText = "Save changes (F10)"
		'
		'tbarCancelTop
		'
		Me.tbarCancelTop.ImageIndex = 1
		Me.tbarCancelTop.Tag = "cancel"
		Me.tbarCancelTop.ToolTipText = "Cancel changes (Esc)"
		'
		'ToolBarButton5
		'
		Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbarRefresh
		'
		Me.tbarRefresh.ImageIndex = 14
		Me.tbarRefresh.Tag = "refresh"
		Me.tbarRefresh.ToolTipText = "Refresh screen (F5)"
		'
		'imgList24by24
		'
		Me.imgList24by24.ImageSize = New System.Drawing.Size(24, 24)
		Me.imgList24by24.ImageStream = CType(resources.GetObject("imgList24by24.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imgList24by24.TransparentColor = System.Drawing.Color.Transparent
		'
		'pnlListBox
		'
		Me.pnlListBox.Controls.Add(Me.lstItem)
		Me.pnlListBox.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlListBox.Location = New System.Drawing.Point(0, 0)
		Me.pnlListBox.Name = "pnlListBox"
		Me.pnlListBox.Size = New System.Drawing.Size(160, 383)
		Me.pnlListBox.TabIndex = 112
		'
		'lstItem
		'
		Me.lstItem.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstItem.Location = New System.Drawing.Point(0, 0)
		Me.lstItem.Name = "lstItem"
		Me.lstItem.Size = New System.Drawing.Size(160, 381)
		Me.lstItem.Sorted = True
		Me.lstItem.TabIndex = 80
		'
		'pnlWork
		'
		Me.pnlWork.AutoScroll = True
		Me.pnlWork.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlWork.Location = New System.Drawing.Point(168, 0)
		Me.pnlWork.Name = "pnlWork"
		Me.pnlWork.Size = New System.Drawing.Size(432, 383)
		Me.pnlWork.TabIndex = 113
		'
		'pnlGlobal
		'
		Me.pnlGlobal.Controls.Add(Me.pnlWork)
		Me.pnlGlobal.Controls.Add(Me.Splitter1)
		Me.pnlGlobal.Controls.Add(Me.pnlListBox)
		Me.pnlGlobal.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlGlobal.Location = New System.Drawing.Point(0, 36)
		Me.pnlGlobal.Name = "pnlGlobal"
		Me.pnlGlobal.Size = New System.Drawing.Size(600, 383)
		Me.pnlGlobal.TabIndex = 114
		'
		'Splitter1
		'
		Me.Splitter1.Location = New System.Drawing.Point(160, 0)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(8, 383)
		Me.Splitter1.TabIndex = 114
		Me.Splitter1.TabStop = False
		'
		'StatusBarPanel1
		'
		Me.StatusBarPanel1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
		Me.StatusBarPanel1.Text = "StatusBarPanel1"
		'
		'StatusBarPanel2
		'
		Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.StatusBarPanel2.Text = "StatusBarPanel2"
		Me.StatusBarPanel2.Width = 434
		'
		'StatusBar1
		'
		Me.StatusBar1.Location = New System.Drawing.Point(0, 419)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
		Me.StatusBar1.ShowPanels = True
		Me.StatusBar1.Size = New System.Drawing.Size(600, 22)
		Me.StatusBar1.TabIndex = 0
		Me.StatusBar1.Text = "StatusBar1"
		'
		'StatusBarPanel3
		'
		Me.StatusBarPanel3.Text = "STATUS"
		Me.StatusBarPanel3.Width = 50
		'
		'imgList100by100
		'
		Me.imgList100by100.ImageSize = New System.Drawing.Size(100, 100)
		Me.imgList100by100.ImageStream = CType(resources.GetObject("imgList100by100.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imgList100by100.TransparentColor = System.Drawing.Color.Transparent
		'
		'frmMain2
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(600, 441)
		Me.Controls.Add(Me.pnlGlobal)
		Me.Controls.Add(Me.ToolBar1)
		Me.Controls.Add(Me.StatusBar1)
		Me.KeyPreview = True
		Me.Menu = Me.MainMenu
		Me.Name = "frmMain2"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmMain2"
		Me.pnlListBox.ResumeLayout(False)
		Me.pnlGlobal.ResumeLayout(False)
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
End Namespace
