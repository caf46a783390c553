''' <summary>
''' The strongly typed resources of My Project\Resources.resx: My.Resources.X and
''' My.Resources.Resources.X.
''' </summary>
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("AlbeZo.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property NoInstalledENG() As String
            Get
                Return ResourceManager.GetString("NoInstalledENG")
            End Get
        End Property

        Friend ReadOnly Property ErrorRun() As String
            Get
                Return ResourceManager.GetString("ErrorRun")
            End Get
        End Property

        Friend ReadOnly Property TrayMenuRestore() As String
            Get
                Return ResourceManager.GetString("TrayMenuRestore")
            End Get
        End Property

        Friend ReadOnly Property TrayMenuMinimize() As String
            Get
                Return ResourceManager.GetString("TrayMenuMinimize")
            End Get
        End Property

        Friend ReadOnly Property TrayMenuExit() As String
            Get
                Return ResourceManager.GetString("TrayMenuExit")
            End Get
        End Property

        Friend ReadOnly Property NewKeyFile() As String
            Get
                Return ResourceManager.GetString("NewKeyFile")
            End Get
        End Property

        Friend ReadOnly Property SelectedKeys() As String
            Get
                Return ResourceManager.GetString("SelectedKeys")
            End Get
        End Property

        Friend ReadOnly Property BISS() As String
            Get
                Return ResourceManager.GetString("BISS")
            End Get
        End Property

        Friend ReadOnly Property Delete_Rows() As String
            Get
                Return ResourceManager.GetString("Delete_Rows")
            End Get
        End Property

        Friend ReadOnly Property RowsDeleting() As String
            Get
                Return ResourceManager.GetString("RowsDeleting")
            End Get
        End Property

        Friend ReadOnly Property ErrorCopy() As String
            Get
                Return ResourceManager.GetString("ErrorCopy")
            End Get
        End Property

        Friend ReadOnly Property Delete_Keys() As String
            Get
                Return ResourceManager.GetString("Delete_Keys")
            End Get
        End Property

        Friend ReadOnly Property KeysDeleting() As String
            Get
                Return ResourceManager.GetString("KeysDeleting")
            End Get
        End Property

        Friend ReadOnly Property PasteCaption() As String
            Get
                Return ResourceManager.GetString("PasteCaption")
            End Get
        End Property

        Friend ReadOnly Property PasteReplaceSelection() As String
            Get
                Return ResourceManager.GetString("PasteReplaceSelection")
            End Get
        End Property

        Friend ReadOnly Property PasteReplaceAll() As String
            Get
                Return ResourceManager.GetString("PasteReplaceAll")
            End Get
        End Property

        Friend ReadOnly Property PasteInsert() As String
            Get
                Return ResourceManager.GetString("PasteInsert")
            End Get
        End Property

        Friend ReadOnly Property ButtonOK() As String
            Get
                Return ResourceManager.GetString("ButtonOK")
            End Get
        End Property

        Friend ReadOnly Property ButtonCancel() As String
            Get
                Return ResourceManager.GetString("ButtonCancel")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuFile() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuFile")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuCreate() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuCreate")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuOpen() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuOpen")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuSave() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuSave")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuSaveAs() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuSaveAs")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuSaveCryption() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuSaveCryption")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuPrint() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuPrint")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuClose() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuClose")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuExit() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuExit")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuEdit() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuEdit")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuSelectAll() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuSelectAll")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuCut() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuCut")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuCopy() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuCopy")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuPaste() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuPaste")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuDelete() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuDelete")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuInsertRows() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuInsertRows")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuAddRows() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuAddRows")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuCutKeys() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuCutKeys")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuCopyKeys() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuCopyKeys")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuPasteKeys() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuPasteKeys")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuDeleteKeys() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuDeleteKeys")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuAddSymbol() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuAddSymbol")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuFixSort() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuFixSort")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuCancelSort() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuCancelSort")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuTools() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuTools")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuInsertInSoft() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuInsertInSoft")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuLoadToReceiverIQ() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuLoadToReceiverIQ")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuLoadToReceiverMX() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuLoadToReceiverMX")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuLoadKeysFromFile() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuLoadKeysFromFile")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuOptions() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuOptions")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuAutoFit() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuAutoFit")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuMinimizeToTray() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuMinimizeToTray")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuSaveLastCryption() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuSaveLastCryption")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuHelp() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuHelp")
            End Get
        End Property

        Friend ReadOnly Property MainMenu_mnuAbout() As String
            Get
                Return ResourceManager.GetString("MainMenu_mnuAbout")
            End Get
        End Property

        Friend ReadOnly Property SaveChanges() As String
            Get
                Return ResourceManager.GetString("SaveChanges")
            End Get
        End Property

        Friend ReadOnly Property KeyFileFilter() As String
            Get
                Return ResourceManager.GetString("KeyFileFilter")
            End Get
        End Property

        Friend ReadOnly Property TextFileFilter() As String
            Get
                Return ResourceManager.GetString("TextFileFilter")
            End Get
        End Property

        Friend ReadOnly Property FileNotRead() As String
            Get
                Return ResourceManager.GetString("FileNotRead")
            End Get
        End Property

        Friend ReadOnly Property PasteNotReadable() As String
            Get
                Return ResourceManager.GetString("PasteNotReadable")
            End Get
        End Property

        Friend ReadOnly Property PasteOtherCryption() As String
            Get
                Return ResourceManager.GetString("PasteOtherCryption")
            End Get
        End Property

        Friend ReadOnly Property PasteNotAllowed() As String
            Get
                Return ResourceManager.GetString("PasteNotAllowed")
            End Get
        End Property

        Friend ReadOnly Property PasteNotKey() As String
            Get
                Return ResourceManager.GetString("PasteNotKey")
            End Get
        End Property

        Friend ReadOnly Property PasteKeyLength() As String
            Get
                Return ResourceManager.GetString("PasteKeyLength")
            End Get
        End Property

        Friend ReadOnly Property KeysLoaded() As String
            Get
                Return ResourceManager.GetString("KeysLoaded")
            End Get
        End Property

        Friend ReadOnly Property PortNotOpened() As String
            Get
                Return ResourceManager.GetString("PortNotOpened")
            End Get
        End Property

        Friend ReadOnly Property InsertRow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InsertRow"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AddRow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddRow"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CutKey() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CutKey"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CopyKey() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CopyKey"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PasteKey() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PasteKey"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeleteKey() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DeleteKey"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Create() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Create"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Print() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Print"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cut() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cut"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Copy() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copy"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Paste() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
