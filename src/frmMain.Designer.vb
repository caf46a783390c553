Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ' Holds the components that InitializeComponent creates, such as ContextMenuKeyViewer.
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее модификации используйте конструктор форм Windows Form. 
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAsSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveCryption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveCryptionSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInsertRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCutKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPasteKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAddSymbol = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFixSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCancelSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertInSoft = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLoadToReceiverIQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadToReceiverMX = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLoadKeysFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMinimizeToTray = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMinimizeToTraySeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveLastCryption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabelSelected = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ContextMenuKeyViewer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuInsertRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuAddRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuCutKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuCopyKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuPasteKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuDeleteKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuAddSymbol = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuFixSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuCancelSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeyToolBar = New System.Windows.Forms.ToolStrip()
        Me.ToolButtonInsertRows = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonAddRows = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolButtonCutKey = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonCopyKey = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonPasteKey = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonDeleteKey = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolComboCrypt = New System.Windows.Forms.ToolStripComboBox()
        Me.StandartToolBar = New System.Windows.Forms.ToolStrip()
        Me.ToolButtonCreate = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStandartSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolButtonCut = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.MainMenu.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ContextMenuKeyViewer.SuspendLayout()
        Me.KeyToolBar.SuspendLayout()
        Me.StandartToolBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTools, Me.mnuOptions, Me.mnuHelp})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(668, 24)
        Me.MainMenu.TabIndex = 11
        Me.MainMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCreate, Me.mnuCreateSeparator, Me.mnuOpen, Me.mnuOpenSeparator, Me.mnuSave, Me.mnuSaveAs, Me.mnuSaveAsSeparator, Me.mnuSaveCryption, Me.mnuSaveCryptionSeparator, Me.mnuPrint, Me.mnuPrintSeparator, Me.mnuClose, Me.mnuCloseSeparator, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(25, 20)
        Me.mnuFile.Text = "1"
        '
        'mnuCreate
        '
        Me.mnuCreate.Name = "mnuCreate"
        Me.mnuCreate.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuCreate.Size = New System.Drawing.Size(159, 22)
        Me.mnuCreate.Text = "1"
        '
        'mnuCreateSeparator
        '
        Me.mnuCreateSeparator.Name = "mnuCreateSeparator"
        Me.mnuCreateSeparator.Size = New System.Drawing.Size(156, 6)
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(159, 22)
        Me.mnuOpen.Text = "2"
        '
        'mnuOpenSeparator
        '
        Me.mnuOpenSeparator.Name = "mnuOpenSeparator"
        Me.mnuOpenSeparator.Size = New System.Drawing.Size(156, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(159, 22)
        Me.mnuSave.Text = "3"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSaveAs.Size = New System.Drawing.Size(159, 22)
        Me.mnuSaveAs.Text = "4"
        '
        'mnuSaveAsSeparator
        '
        Me.mnuSaveAsSeparator.Name = "mnuSaveAsSeparator"
        Me.mnuSaveAsSeparator.Size = New System.Drawing.Size(156, 6)
        '
        'mnuSaveCryption
        '
        Me.mnuSaveCryption.Name = "mnuSaveCryption"
        Me.mnuSaveCryption.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuSaveCryption.Size = New System.Drawing.Size(159, 22)
        Me.mnuSaveCryption.Text = "5"
        '
        'mnuSaveCryptionSeparator
        '
        Me.mnuSaveCryptionSeparator.Name = "mnuSaveCryptionSeparator"
        Me.mnuSaveCryptionSeparator.Size = New System.Drawing.Size(156, 6)
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrint.Size = New System.Drawing.Size(159, 22)
        Me.mnuPrint.Text = "6"
        '
        'mnuPrintSeparator
        '
        Me.mnuPrintSeparator.Name = "mnuPrintSeparator"
        Me.mnuPrintSeparator.Size = New System.Drawing.Size(156, 6)
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuClose.Size = New System.Drawing.Size(159, 22)
        Me.mnuClose.Text = "7"
        '
        'mnuCloseSeparator
        '
        Me.mnuCloseSeparator.Name = "mnuCloseSeparator"
        Me.mnuCloseSeparator.Size = New System.Drawing.Size(156, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuExit.Size = New System.Drawing.Size(159, 22)
        Me.mnuExit.Text = "8"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAll, Me.ToolStripSeparator8, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuDelete, Me.ToolStripSeparator4, Me.mnuInsertRows, Me.mnuAddRows, Me.ToolStripSeparator5, Me.mnuCutKeys, Me.mnuCopyKeys, Me.mnuPasteKeys, Me.mnuDeleteKeys, Me.ToolStripSeparator7, Me.mnuAddSymbol, Me.ToolStripSeparator12, Me.mnuFixSort, Me.mnuCancelSort})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(25, 20)
        Me.mnuEdit.Text = "2"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelectAll.Size = New System.Drawing.Size(174, 22)
        Me.mnuSelectAll.Text = "1"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(171, 6)
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(174, 22)
        Me.mnuCut.Text = "2"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(174, 22)
        Me.mnuCopy.Text = "3"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(174, 22)
        Me.mnuPaste.Text = "4"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuDelete.Size = New System.Drawing.Size(174, 22)
        Me.mnuDelete.Text = "5"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(171, 6)
        '
        'mnuInsertRows
        '
        Me.mnuInsertRows.Name = "mnuInsertRows"
        Me.mnuInsertRows.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuInsertRows.Size = New System.Drawing.Size(174, 22)
        Me.mnuInsertRows.Text = "6"
        '
        'mnuAddRows
        '
        Me.mnuAddRows.Name = "mnuAddRows"
        Me.mnuAddRows.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuAddRows.Size = New System.Drawing.Size(174, 22)
        Me.mnuAddRows.Text = "7"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(171, 6)
        '
        'mnuCutKeys
        '
        Me.mnuCutKeys.Name = "mnuCutKeys"
        Me.mnuCutKeys.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCutKeys.Size = New System.Drawing.Size(174, 22)
        Me.mnuCutKeys.Text = "8"
        '
        'mnuCopyKeys
        '
        Me.mnuCopyKeys.Name = "mnuCopyKeys"
        Me.mnuCopyKeys.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopyKeys.Size = New System.Drawing.Size(174, 22)
        Me.mnuCopyKeys.Text = "9"
        '
        'mnuPasteKeys
        '
        Me.mnuPasteKeys.Name = "mnuPasteKeys"
        Me.mnuPasteKeys.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPasteKeys.Size = New System.Drawing.Size(174, 22)
        Me.mnuPasteKeys.Text = "10"
        '
        'mnuDeleteKeys
        '
        Me.mnuDeleteKeys.Name = "mnuDeleteKeys"
        Me.mnuDeleteKeys.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.mnuDeleteKeys.Size = New System.Drawing.Size(174, 22)
        Me.mnuDeleteKeys.Text = "11"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(171, 6)
        '
        'mnuAddSymbol
        '
        Me.mnuAddSymbol.Name = "mnuAddSymbol"
        Me.mnuAddSymbol.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuAddSymbol.Size = New System.Drawing.Size(174, 22)
        Me.mnuAddSymbol.Text = "12"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(171, 6)
        '
        'mnuFixSort
        '
        Me.mnuFixSort.Name = "mnuFixSort"
        Me.mnuFixSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuFixSort.Size = New System.Drawing.Size(174, 22)
        Me.mnuFixSort.Text = "13"
        '
        'mnuCancelSort
        '
        Me.mnuCancelSort.Name = "mnuCancelSort"
        Me.mnuCancelSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuCancelSort.Size = New System.Drawing.Size(174, 22)
        Me.mnuCancelSort.Text = "14"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertInSoft, Me.ToolStripSeparator9, Me.mnuLoadToReceiverIQ, Me.mnuLoadToReceiverMX, Me.ToolStripSeparator10, Me.mnuLoadKeysFromFile})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(25, 20)
        Me.mnuTools.Text = "3"
        '
        'mnuInsertInSoft
        '
        Me.mnuInsertInSoft.Name = "mnuInsertInSoft"
        Me.mnuInsertInSoft.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuInsertInSoft.Size = New System.Drawing.Size(131, 22)
        Me.mnuInsertInSoft.Text = "1"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(128, 6)
        '
        'mnuLoadToReceiverIQ
        '
        Me.mnuLoadToReceiverIQ.Name = "mnuLoadToReceiverIQ"
        Me.mnuLoadToReceiverIQ.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuLoadToReceiverIQ.Size = New System.Drawing.Size(131, 22)
        Me.mnuLoadToReceiverIQ.Text = "2"
        '
        'mnuLoadToReceiverMX
        '
        Me.mnuLoadToReceiverMX.Name = "mnuLoadToReceiverMX"
        Me.mnuLoadToReceiverMX.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuLoadToReceiverMX.Size = New System.Drawing.Size(131, 22)
        Me.mnuLoadToReceiverMX.Text = "3"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(128, 6)
        '
        'mnuLoadKeysFromFile
        '
        Me.mnuLoadKeysFromFile.Name = "mnuLoadKeysFromFile"
        Me.mnuLoadKeysFromFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuLoadKeysFromFile.Size = New System.Drawing.Size(131, 22)
        Me.mnuLoadKeysFromFile.Text = "4"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoFit, Me.mnuMinimizeToTray, Me.mnuMinimizeToTraySeparator, Me.mnuSaveLastCryption})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(25, 20)
        Me.mnuOptions.Text = "4"
        '
        'mnuAutoFit
        '
        Me.mnuAutoFit.Checked = True
        Me.mnuAutoFit.CheckOnClick = True
        Me.mnuAutoFit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuAutoFit.Name = "mnuAutoFit"
        Me.mnuAutoFit.Size = New System.Drawing.Size(91, 22)
        Me.mnuAutoFit.Text = "1"
        '
        'mnuMinimizeToTray
        '
        Me.mnuMinimizeToTray.Checked = True
        Me.mnuMinimizeToTray.CheckOnClick = True
        Me.mnuMinimizeToTray.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMinimizeToTray.Name = "mnuMinimizeToTray"
        Me.mnuMinimizeToTray.Size = New System.Drawing.Size(91, 22)
        Me.mnuMinimizeToTray.Text = "2"
        '
        'mnuMinimizeToTraySeparator
        '
        Me.mnuMinimizeToTraySeparator.Name = "mnuMinimizeToTraySeparator"
        Me.mnuMinimizeToTraySeparator.Size = New System.Drawing.Size(88, 6)
        '
        'mnuSaveLastCryption
        '
        Me.mnuSaveLastCryption.Checked = True
        Me.mnuSaveLastCryption.CheckOnClick = True
        Me.mnuSaveLastCryption.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSaveLastCryption.Name = "mnuSaveLastCryption"
        Me.mnuSaveLastCryption.Size = New System.Drawing.Size(91, 22)
        Me.mnuSaveLastCryption.Text = "3"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(25, 20)
        Me.mnuHelp.Text = "5"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuAbout.Size = New System.Drawing.Size(130, 22)
        Me.mnuAbout.Text = "1"
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabelSelected})
        Me.StatusBar.Location = New System.Drawing.Point(0, 472)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(668, 22)
        Me.StatusBar.TabIndex = 12
        Me.StatusBar.Text = "StatusStrip1"
        '
        'StatusLabelSelected
        '
        Me.StatusLabelSelected.Name = "StatusLabelSelected"
        Me.StatusLabelSelected.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(668, 423)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(668, 448)
        Me.ToolStripContainer1.TabIndex = 13
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.StandartToolBar)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.KeyToolBar)
        '
        'ContextMenuKeyViewer
        '
        Me.ContextMenuKeyViewer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuSelectAll, Me.ToolStripSeparator2, Me.ContextMenuCut, Me.ContextMenuCopy, Me.ContextMenuPaste, Me.ContextMenuDelete, Me.ToolStripSeparator1, Me.ContextMenuInsertRow, Me.ContextMenuAddRow, Me.ToolStripSeparator6, Me.ContextMenuCutKey, Me.ContextMenuCopyKey, Me.ContextMenuPasteKey, Me.ContextMenuDeleteKey, Me.ToolStripSeparator13, Me.ContextMenuAddSymbol, Me.ToolStripSeparator14, Me.ContextMenuFixSort, Me.ContextMenuCancelSort})
        Me.ContextMenuKeyViewer.Name = "ContextMenuKeyViewer"
        Me.ContextMenuKeyViewer.Size = New System.Drawing.Size(175, 342)
        '
        'ContextMenuSelectAll
        '
        Me.ContextMenuSelectAll.Name = "ContextMenuSelectAll"
        Me.ContextMenuSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ContextMenuSelectAll.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuSelectAll.Text = "1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(171, 6)
        '
        'ContextMenuCut
        '
        Me.ContextMenuCut.Name = "ContextMenuCut"
        Me.ContextMenuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ContextMenuCut.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuCut.Text = "2"
        '
        'ContextMenuCopy
        '
        Me.ContextMenuCopy.Name = "ContextMenuCopy"
        Me.ContextMenuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ContextMenuCopy.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuCopy.Text = "3"
        '
        'ContextMenuPaste
        '
        Me.ContextMenuPaste.Name = "ContextMenuPaste"
        Me.ContextMenuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ContextMenuPaste.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuPaste.Text = "4"
        '
        'ContextMenuDelete
        '
        Me.ContextMenuDelete.Name = "ContextMenuDelete"
        Me.ContextMenuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ContextMenuDelete.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuDelete.Text = "5"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(171, 6)
        '
        'ContextMenuInsertRow
        '
        Me.ContextMenuInsertRow.Name = "ContextMenuInsertRow"
        Me.ContextMenuInsertRow.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.ContextMenuInsertRow.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuInsertRow.Text = "6"
        '
        'ContextMenuAddRow
        '
        Me.ContextMenuAddRow.Name = "ContextMenuAddRow"
        Me.ContextMenuAddRow.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.ContextMenuAddRow.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuAddRow.Text = "7"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(171, 6)
        '
        'ContextMenuCutKey
        '
        Me.ContextMenuCutKey.Name = "ContextMenuCutKey"
        Me.ContextMenuCutKey.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ContextMenuCutKey.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuCutKey.Text = "8"
        '
        'ContextMenuCopyKey
        '
        Me.ContextMenuCopyKey.Name = "ContextMenuCopyKey"
        Me.ContextMenuCopyKey.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ContextMenuCopyKey.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuCopyKey.Text = "9"
        '
        'ContextMenuPasteKey
        '
        Me.ContextMenuPasteKey.Name = "ContextMenuPasteKey"
        Me.ContextMenuPasteKey.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ContextMenuPasteKey.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuPasteKey.Text = "10"
        '
        'ContextMenuDeleteKey
        '
        Me.ContextMenuDeleteKey.Name = "ContextMenuDeleteKey"
        Me.ContextMenuDeleteKey.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.ContextMenuDeleteKey.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuDeleteKey.Text = "11"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(171, 6)
        '
        'ContextMenuAddSymbol
        '
        Me.ContextMenuAddSymbol.Name = "ContextMenuAddSymbol"
        Me.ContextMenuAddSymbol.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ContextMenuAddSymbol.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuAddSymbol.Text = "12"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(171, 6)
        '
        'ContextMenuFixSort
        '
        Me.ContextMenuFixSort.Name = "ContextMenuFixSort"
        Me.ContextMenuFixSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ContextMenuFixSort.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuFixSort.Text = "13"
        '
        'ContextMenuCancelSort
        '
        Me.ContextMenuCancelSort.Name = "ContextMenuCancelSort"
        Me.ContextMenuCancelSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ContextMenuCancelSort.Size = New System.Drawing.Size(174, 22)
        Me.ContextMenuCancelSort.Text = "14"
        '
        'KeyToolBar
        '
        Me.KeyToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.KeyToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolButtonInsertRows, Me.ToolButtonAddRows, Me.ToolStripSeparator11, Me.ToolButtonCutKey, Me.ToolButtonCopyKey, Me.ToolButtonPasteKey, Me.ToolButtonDeleteKey, Me.ToolStripSeparator3, Me.ToolComboCrypt})
        Me.KeyToolBar.Location = New System.Drawing.Point(205, 0)
        Me.KeyToolBar.Name = "KeyToolBar"
        Me.KeyToolBar.Size = New System.Drawing.Size(264, 25)
        Me.KeyToolBar.TabIndex = 2
        '
        'ToolButtonInsertRows
        '
        Me.ToolButtonInsertRows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonInsertRows.Image = My.Resources.Resources.InsertRow
        Me.ToolButtonInsertRows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonInsertRows.Name = "ToolButtonInsertRows"
        Me.ToolButtonInsertRows.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonInsertRows.Text = "Внедрить строку"
        '
        'ToolButtonAddRows
        '
        Me.ToolButtonAddRows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonAddRows.Image = My.Resources.Resources.AddRow
        Me.ToolButtonAddRows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonAddRows.Name = "ToolButtonAddRows"
        Me.ToolButtonAddRows.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonAddRows.Text = "Добавить строку"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolButtonCutKey
        '
        Me.ToolButtonCutKey.AutoSize = False
        Me.ToolButtonCutKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonCutKey.Image = My.Resources.Resources.CutKey
        Me.ToolButtonCutKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonCutKey.Name = "ToolButtonCutKey"
        Me.ToolButtonCutKey.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonCutKey.Text = "Вырезать ключ"
        '
        'ToolButtonCopyKey
        '
        Me.ToolButtonCopyKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonCopyKey.Image = My.Resources.Resources.CopyKey
        Me.ToolButtonCopyKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonCopyKey.Name = "ToolButtonCopyKey"
        Me.ToolButtonCopyKey.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonCopyKey.Text = "Копировать ключ"
        '
        'ToolButtonPasteKey
        '
        Me.ToolButtonPasteKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonPasteKey.Image = My.Resources.Resources.PasteKey
        Me.ToolButtonPasteKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonPasteKey.Name = "ToolButtonPasteKey"
        Me.ToolButtonPasteKey.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonPasteKey.Text = "Вставить ключ"
        '
        'ToolButtonDeleteKey
        '
        Me.ToolButtonDeleteKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonDeleteKey.Image = My.Resources.Resources.DeleteKey
        Me.ToolButtonDeleteKey.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonDeleteKey.Name = "ToolButtonDeleteKey"
        Me.ToolButtonDeleteKey.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonDeleteKey.Text = "Обнулить ключ (и)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolComboCrypt
        '
        Me.ToolComboCrypt.BackColor = System.Drawing.SystemColors.Window
        Me.ToolComboCrypt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolComboCrypt.ForeColor = System.Drawing.Color.Blue
        Me.ToolComboCrypt.MaxDropDownItems = 50
        Me.ToolComboCrypt.Name = "ToolComboCrypt"
        Me.ToolComboCrypt.Size = New System.Drawing.Size(100, 25)
        Me.ToolComboCrypt.ToolTipText = "Выбор кодировки"
        '
        'StandartToolBar
        '
        Me.StandartToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.StandartToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolButtonCreate, Me.ToolButtonOpen, Me.ToolButtonSave, Me.ToolButtonPrint, Me.ToolStandartSeparator, Me.ToolButtonCut, Me.ToolButtonCopy, Me.ToolButtonPaste, Me.ToolButtonDelete})
        Me.StandartToolBar.Location = New System.Drawing.Point(3, 0)
        Me.StandartToolBar.Name = "StandartToolBar"
        Me.StandartToolBar.Size = New System.Drawing.Size(202, 25)
        Me.StandartToolBar.TabIndex = 1
        '
        'ToolButtonCreate
        '
        Me.ToolButtonCreate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonCreate.Image = My.Resources.Resources.Create
        Me.ToolButtonCreate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonCreate.Name = "ToolButtonCreate"
        Me.ToolButtonCreate.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonCreate.Text = "Создать"
        '
        'ToolButtonOpen
        '
        Me.ToolButtonOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonOpen.Image = My.Resources.Resources.Open
        Me.ToolButtonOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonOpen.Name = "ToolButtonOpen"
        Me.ToolButtonOpen.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonOpen.Text = "Открыть"
        '
        'ToolButtonSave
        '
        Me.ToolButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonSave.Image = My.Resources.Resources.Save
        Me.ToolButtonSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonSave.Name = "ToolButtonSave"
        Me.ToolButtonSave.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonSave.Text = "Сохранить"
        '
        'ToolButtonPrint
        '
        Me.ToolButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonPrint.Image = My.Resources.Resources.Print
        Me.ToolButtonPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonPrint.Name = "ToolButtonPrint"
        Me.ToolButtonPrint.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonPrint.Text = "Печать"
        '
        'ToolStandartSeparator
        '
        Me.ToolStandartSeparator.Name = "ToolStandartSeparator"
        Me.ToolStandartSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ToolButtonCut
        '
        Me.ToolButtonCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonCut.Image = My.Resources.Resources.Cut
        Me.ToolButtonCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonCut.Name = "ToolButtonCut"
        Me.ToolButtonCut.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonCut.Text = "Вырезать"
        '
        'ToolButtonCopy
        '
        Me.ToolButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonCopy.Image = My.Resources.Resources.Copy
        Me.ToolButtonCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonCopy.Name = "ToolButtonCopy"
        Me.ToolButtonCopy.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonCopy.Text = "Копировать"
        '
        'ToolButtonPaste
        '
        Me.ToolButtonPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonPaste.Image = My.Resources.Resources.Paste
        Me.ToolButtonPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonPaste.Name = "ToolButtonPaste"
        Me.ToolButtonPaste.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonPaste.Text = "Вставить"
        '
        'ToolButtonDelete
        '
        Me.ToolButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolButtonDelete.Image = My.Resources.Resources.Delete
        Me.ToolButtonDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolButtonDelete.Name = "ToolButtonDelete"
        Me.ToolButtonDelete.Size = New System.Drawing.Size(23, 22)
        Me.ToolButtonDelete.Text = "Удалить"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 494)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Name = "frmMain"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ContextMenuKeyViewer.ResumeLayout(False)
        Me.KeyToolBar.ResumeLayout(False)
        Me.KeyToolBar.PerformLayout()
        Me.StandartToolBar.ResumeLayout(False)
        Me.StandartToolBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
