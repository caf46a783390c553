' Declares, for one part of a form class split across several files, a menu strip and the menu
' item and separator fields that it may hold; every field is declared WithEvents, so any Handles
' clause in the class binds to whatever object the field currently refers to.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because this field is WithEvents, assigning a different object to it moves any Handles-bound
    ''' handlers to the new object and detaches them from the old one; until it is assigned, the
    ''' field is Nothing and raises no events.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
        Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuCreate As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' A ToolStripSeparator draws a divider and runs no command, so its WithEvents declaration
        ''' only matters if some handler names it.
        ''' </summary>
        Friend WithEvents mnuCreateSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuOpenSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuSaveAsSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuSaveCryption As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuSaveCryptionSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPrintSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuCloseSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' The name is used as it stands, even though it breaks the mnu prefix used by the menu
        ''' item fields around it.
        ''' </summary>
        Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuInsertRows As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuAddRows As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuCutKeys As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuCopyKeys As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuPasteKeys As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuDeleteKeys As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuAddSymbol As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuFixSort As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuCancelSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike every other field here, which is Friend and so visible only inside the same assembly,
    ''' this item is Public, so code in other assemblies can reach it through a frmMain instance.
    ''' </summary>
    Public WithEvents mnuInsertInSoft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLoadToReceiverIQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadToReceiverMX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLoadKeysFromFile As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The order of these declarations does not set the order of items in a menu; that follows the
    ''' order in which they are added to a parent item collection.
    ''' </summary>
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
End Class
