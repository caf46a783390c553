Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolComboCrypt As System.Windows.Forms.ToolStripComboBox
    Private Const topPanelMinHeight = 28
    Private WithEvents KeyViewer As New newDataGridView
    Private WithEvents myNotifyIcon As New NotifyIcon
    Private WithEvents trayMenuExit As New ToolStripMenuItem
    Private WithEvents trayMenuMinimize As New ToolStripMenuItem
    ''' <summary>
    ''' Registry.GetValue and SetValue need the full key path, including the HKEY_CURRENT_USER root
    ''' name.
    ''' </summary>
    Dim registryPath As String = Registry.CurrentUser.ToString & "\SOFTWARE\" & Application.ProductName
    Dim h_Scroll As HScrollBar
    Dim v_Scroll As VScrollBar
    Dim prevWindowState As Integer
    Dim formLoaded As Boolean

    Public Sub New()
        InitializeComponent()
        Text = Application.ProductName
        mnuSave.Enabled = False
        MenuTexts(MainMenu.Items)
        ' The context menu lists the Edit items, position for position.
        For index As Integer = 0 To ContextMenuKeyViewer.Items.Count - 1
            ContextMenuKeyViewer.Items(index).Text = mnuEdit.DropDownItems(index).Text
        Next

        ' The program requires the en-US keyboard layout. If it is not installed, a message is
        ' shown and End terminates the whole process before the form appears.
        Dim keyboard As InputLanguage = InputLanguage.FromCulture(New System.Globalization.CultureInfo("en-US"))
        If InputLanguage.InstalledInputLanguages.Contains(keyboard) Then
            InputLanguage.CurrentInputLanguage = keyboard
        Else
            MyMsgBox.Show(My.Resources.NoInstalledENG, My.Resources.ErrorRun, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End
        End If

        myKeyViewer = KeyViewer
        KeyViewer.Visible = False
        KeyViewer.ContextMenuStrip = Me.ContextMenuKeyViewer
        ' This keeps the top tool strip panel at least 28 pixels tall, even when its toolbars are
        ' hidden.
        ToolStripContainer1.TopToolStripPanel.MinimumSize = New Size(0, topPanelMinHeight)
        For Each cryption As String In cryptions
            If cryption <> Unknown Then ToolComboCrypt.Items.Add(cryption)
        Next
        ' Each registry option defaults to True when no value has been stored yet. GetValue gives
        ' its default only when the key is there, so the key is made on the first start.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\" & Application.ProductName).Close()
        If CBool(Registry.GetValue(registryPath, "SaveLastCryption", True)) = True Then
            ToolComboCrypt.SelectedItem = Registry.GetValue(registryPath, "Cryption", ToolComboCrypt.Items(0))
        Else
            ToolComboCrypt.SelectedItem = ToolComboCrypt.Items(0)
        End If
        ' This keeps references to the grid's own scroll bars, found among its child controls.
        For Each KeyViewerControl As Control In KeyViewer.Controls
            If TypeOf KeyViewerControl Is HScrollBar Then h_Scroll = CType(KeyViewerControl, HScrollBar)
            If TypeOf KeyViewerControl Is VScrollBar Then v_Scroll = CType(KeyViewerControl, VScrollBar)
        Next
        FormAdjust()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolStripContainer1.ContentPanel.Controls.Add(KeyViewer)
        formLoaded = True
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        CreateNotifyIcon()
    End Sub

    ''' <summary>
    ''' Every input language change is cancelled, so the layout set in the constructor stays active
    ''' while this form has focus.
    ''' </summary>
    Private Sub frmMain_InputLanguageChanging(ByVal sender As Object, ByVal e As InputLanguageChangingEventArgs) Handles Me.InputLanguageChanging
        e.Cancel = True
    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        FormSizeCorrection()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' This acts only on real state changes. prevWindowState starts at 0, which is
        ' FormWindowState.Normal.
        If Me.WindowState <> prevWindowState Then
            If Me.WindowState = FormWindowState.Minimized Then
                ' With tray minimising on, the minimised window leaves the taskbar and is reached
                ' through the notification icon.
                If mnuMinimizeToTray.Checked = True Then Me.ShowInTaskbar = False
            Else
                If mnuMinimizeToTray.Checked = True Then Me.ShowInTaskbar = True
                WriteInRegistryFormState()
            End If
            prevWindowState = Me.WindowState
            ' The tray item is found by its Name, so CreateNotifyIcon must give it the name
            ' "trayMenuMinimize".
            myNotifyIcon.ContextMenuStrip.Items("trayMenuMinimize").Text = IIf((WindowState = FormWindowState.Minimized), My.Resources.TrayMenuRestore, My.Resources.TrayMenuMinimize)
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim cancel As Boolean = False
        ' An enabled Save item is what marks unsaved changes. FileClose can set cancel to keep the
        ' form open.
        If mnuSave.Enabled Then FileClose(cancel)
        If cancel Then
            e.Cancel = True
        Else
            ' A minimised state is never stored, so the next start does not open minimised.
            If Me.WindowState <> FormWindowState.Minimized Then WriteInRegistryFormState()
            WriteInRegistryFormSize()
            ' Disposing the icon removes it from the notification area straight away.
            myNotifyIcon.Dispose()
        End If
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The option checks are reloaded from the registry each time the form is activated.
        mnuAutoFit.Checked = CBool(Registry.GetValue(registryPath, "AutoFit", True))
        mnuMinimizeToTray.Checked = CBool(Registry.GetValue(registryPath, "MinimizeToTray", True))
        mnuSaveLastCryption.Checked = CBool(Registry.GetValue(registryPath, "SaveLastCryption", True))
    End Sub

    Private Sub frmMain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' This commits any cell still being edited when the window loses focus, so the change
        ' reaches the grid.
        KeyViewer.EndEdit()
    End Sub

    Private Sub frmMain_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
        Dim toolTipText As String = Application.ProductName & " " & Application.ProductVersion
        Dim FormTitle As String = My.Resources.NewKeyFile
        If myOpenFile Is Nothing Then
            If Mid(Text, 1, FormTitle.Length) = FormTitle Then toolTipText &= vbLf & FormTitle
        Else
            toolTipText &= vbLf & myOpenFile.SafeFileName
        End If
        ' NotifyIcon.Text accepts at most 63 characters. Longer text is cut to 60 characters plus
        ' "...", which is exactly 63.
        If toolTipText.Length > 63 Then toolTipText = Mid(toolTipText, 1, 60) & "..."
        myNotifyIcon.Text = toolTipText

    End Sub

    Private Sub KeyViewer_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles KeyViewer.CellEndEdit
        ChangeMenu()
    End Sub

    Private Sub KeyViewer_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles KeyViewer.CellValueChanged
        ' Changes made while filtering do not mark the file dirty. Row index -1 means a header
        ' cell, which is not key data.
        If Not filtering Then
            If e.RowIndex > -1 Then mnuSave.Enabled = True
        End If
    End Sub

    Private Sub KeyViewer_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles KeyViewer.EditingControlShowing
        e.Control.ContextMenuStrip = Me.ContextMenuKeyViewer
        ChangeMenu()
    End Sub

    Private Sub KeyViewer_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles KeyViewer.PreviewKeyDown
        ' Ctrl+Tab moves to the cryption combo and Ctrl+Shift+Tab moves to the main menu.
        If e.Control AndAlso e.KeyCode = Keys.Tab Then
            If e.Shift Then
                MainMenu.Focus()
                MainMenu.Items(0).Select()
            Else
                KeyToolBar.Focus()
                ToolComboCrypt.Focus()
            End If
        End If
    End Sub

    Private Sub KeyViewer_RowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles KeyViewer.RowsRemoved
        If Not filtering Then mnuSave.Enabled = True
    End Sub

    Private Sub KeyViewer_SelectedRangesChanged() Handles KeyViewer.SelectedRangesChanged
        ChangeMenu()
        StatusLabelSelected.Text = My.Resources.SelectedKeys & CStr(KeyViewer.selectedRanges.Count)
    End Sub

    Private Sub KeyViewer_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyViewer.VisibleChanged
        '*** Menu
        mnuSave.Visible = KeyViewer.Visible
        mnuSaveAs.Visible = KeyViewer.Visible
        mnuSaveAsSeparator.Visible = KeyViewer.Visible
        mnuSaveCryption.Visible = KeyViewer.Visible
        mnuSaveCryptionSeparator.Visible = KeyViewer.Visible
        ' Print is hidden whether or not the grid is visible.
        mnuPrint.Visible = False
        mnuPrintSeparator.Visible = False
        mnuClose.Visible = KeyViewer.Visible
        mnuCloseSeparator.Visible = KeyViewer.Visible
        mnuEdit.Visible = KeyViewer.Visible
        mnuTools.Visible = KeyViewer.Visible
        '*** End Menu

        '*** Toolbars
        KeyToolBar.Visible = KeyViewer.Visible
        ToolButtonCut.Visible = KeyViewer.Visible
        ToolButtonCopy.Visible = KeyViewer.Visible
        ToolButtonPaste.Visible = KeyViewer.Visible
        ToolButtonDelete.Visible = KeyViewer.Visible
        ToolStandartSeparator.Visible = KeyViewer.Visible
        ToolButtonSave.Visible = KeyViewer.Visible
        ToolButtonPrint.Visible = False
        ' Mono's toolbar panel keeps a toolbar's first width and lays its row out again, in TabIndex
        ' order, only when a toolbar's size changes; the key toolbar then places its combo anew.
        StandartToolBar.Width = StandartToolBar.PreferredSize.Width
        KeyToolBar.PerformLayout()
        '*** End Toolbar

        StatusLabelSelected.Visible = KeyViewer.Visible
    End Sub

    Private Sub StandartToolBar_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles StandartToolBar.LostFocus
        StandartToolBar.Refresh()
    End Sub

    Private Sub KeyToolBar_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles KeyToolBar.PreviewKeyDown
        ' Ctrl+Shift+Tab from the key toolbar returns focus to the grid.
        If e.Control And e.Shift And e.KeyCode = Keys.Tab Then KeyViewer.Focus()
    End Sub

    Private Sub ToolComboCrypt_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles ToolComboCrypt.DropDownClosed
        ' Focus goes back to the grid once a cryption has been chosen.
        myKeyViewer.Focus()
    End Sub

    Private Sub ToolComboCrypt_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolComboCrypt.SelectedIndexChanged
        Dim TextAll As String
        Dim IndexCut As Integer
        ' Tag holds the cryption last applied. Reselecting the same entry does nothing.
        If Not ToolComboCrypt.Text = ToolComboCrypt.Tag Then
            If ToolComboCrypt.Text = My.Resources.BISS Then
                KeyViewer.ColumnFreq.Visible = True
                ' In BISS mode the name and frequency share 24 characters, with one left for a
                ' separator. For example, a frequency limit of 8 leaves 15 for the name.
                KeyViewer.ColumnName.MaxInputLength = newDataGridView.colNameMaxInputLength - KeyViewer.ColumnFreq.MaxInputLength - 1
                KeyViewer.ColumnName.MinimumWidth = newDataGridView.colNameMinWidth - KeyViewer.ColumnFreq.MinimumWidth + 2
            Else
                KeyViewer.ColumnFreq.Visible = False
                KeyViewer.ColumnName.MaxInputLength = newDataGridView.colNameMaxInputLength
                KeyViewer.ColumnName.MinimumWidth = newDataGridView.colNameMinWidth
            End If
            ' Setting SelectedItem in the constructor raises this handler before Load. The
            ' formLoaded guard keeps that first selection from writing back to the registry.
            If formLoaded Then Registry.SetValue(registryPath, "Cryption", ToolComboCrypt.Text)
            currentCryption = ToolComboCrypt.Text
            TextAll = My.Resources.MainMenu_mnuSaveAs
            ' This inserts the cryption before the last word, keeping the space. For example,
            ' "Save as file" with BISS becomes "Save as BISS file". The resource text must contain
            ' a space.
            IndexCut = InStrRev(TextAll, " ")
            mnuSaveCryption.Text = Mid(TextAll, 1, IndexCut) & currentCryption & Mid(TextAll, IndexCut)
            TextAll = My.Resources.MainMenu_mnuLoadKeysFromFile
            ' Here the cryption goes after the first word instead.
            IndexCut = InStr(TextAll, " ")
            mnuLoadKeysFromFile.Text = Mid(TextAll, 1, IndexCut) & currentCryption & Mid(TextAll, IndexCut)
            KeyViewer.Write()
            ToolComboCrypt.Tag = currentCryption
        End If
    End Sub

    ''' <summary>
    ''' Each main menu item takes its text from the resource MainMenu_&lt;item name&gt;.
    ''' </summary>
    Private Sub MenuTexts(ByVal items As ToolStripItemCollection)
        For Each item As ToolStripItem In items
            If TypeOf item Is ToolStripMenuItem Then
                item.Text = My.Resources.ResourceManager.GetString("MainMenu_" & item.Name)
                MenuTexts(CType(item, ToolStripMenuItem).DropDownItems)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enables the Edit items, their context menu and toolbar twins from the state they act on:
    ''' an open editor, the current entry, the selected entries and a sort in force.
    ''' </summary>
    Friend Sub ChangeMenu()
        Dim editing As Boolean = KeyViewer.IsCurrentCellInEditMode
        ' While rows are added or removed, the current row may have no range yet or any more.
        Dim currentRow As DataGridViewRow = KeyViewer.CurrentRow
        Dim hasRange As Boolean = currentRow IsNot Nothing AndAlso currentRow.Tag IsNot Nothing AndAlso _
                                  currentRow.Tag < ReadFile.ranges.Count AndAlso Not editing
        Dim selected As Boolean = KeyViewer.selectedRanges.Count > 0 AndAlso Not editing
        Dim sorted As Boolean = KeyViewer.sorted_Column <> 0 OrElse KeyViewer.sort_Order <> SortOrder.Ascending

        mnuSelectAll.Enabled = editing OrElse hasRange
        mnuCut.Enabled = editing OrElse selected
        mnuCopy.Enabled = mnuCut.Enabled
        mnuDelete.Enabled = mnuCut.Enabled
        mnuInsertRows.Enabled = Not editing
        mnuAddRows.Enabled = Not editing
        mnuCutKeys.Enabled = hasRange
        mnuCopyKeys.Enabled = hasRange
        mnuPasteKeys.Enabled = hasRange
        mnuDeleteKeys.Enabled = selected
        mnuAddSymbol.Enabled = hasRange OrElse (editing AndAlso KeyViewer.CurrentCell.OwningColumn Is KeyViewer.ColumnName)
        mnuFixSort.Enabled = sorted AndAlso Not editing
        mnuCancelSort.Enabled = mnuFixSort.Enabled

        For index As Integer = 0 To ContextMenuKeyViewer.Items.Count - 1
            ContextMenuKeyViewer.Items(index).Enabled = mnuEdit.DropDownItems(index).Enabled
        Next
        ToolButtonCut.Enabled = mnuCut.Enabled
        ToolButtonCopy.Enabled = mnuCopy.Enabled
        ToolButtonDelete.Enabled = mnuDelete.Enabled
        ToolButtonInsertRows.Enabled = mnuInsertRows.Enabled
        ToolButtonAddRows.Enabled = mnuAddRows.Enabled
        ToolButtonCutKey.Enabled = mnuCutKeys.Enabled
        ToolButtonCopyKey.Enabled = mnuCopyKeys.Enabled
        ToolButtonPasteKey.Enabled = mnuPasteKeys.Enabled
        ToolButtonDeleteKey.Enabled = mnuDeleteKeys.Enabled
    End Sub

    ''' <summary>
    ''' Restores the window's size, place and state as they were last closed, then fits its width.
    ''' </summary>
    Private Sub FormAdjust()
        If Registry.GetValue(registryPath, "Width", Nothing) IsNot Nothing Then
            StartPosition = FormStartPosition.Manual
            Bounds = New Rectangle(Registry.GetValue(registryPath, "Left", Left), Registry.GetValue(registryPath, "Top", Top), _
                                   Registry.GetValue(registryPath, "Width", Width), Registry.GetValue(registryPath, "Height", Height))
        End If
        WindowState = Registry.GetValue(registryPath, "WindowState", FormWindowState.Normal)
        ' Restoring the state is no change of it, so frmMain_Resize leaves it alone.
        prevWindowState = WindowState
        mnuAutoFit.Checked = CBool(Registry.GetValue(registryPath, "AutoFit", True))
        FormSizeCorrection()
    End Sub

    ''' <summary>
    ''' With Auto fit checked, the window's width follows the grid's columns and its vertical
    ''' scroll bar when that is shown.
    ''' </summary>
    Private Sub FormSizeCorrection()
        If mnuAutoFit.Checked AndAlso WindowState = FormWindowState.Normal Then
            Dim columnsWidth As Integer = 0
            For Each column As DataGridViewColumn In KeyViewer.Columns
                If column.Visible Then columnsWidth += column.MinimumWidth
            Next
            If v_Scroll IsNot Nothing AndAlso v_Scroll.Visible Then columnsWidth += v_Scroll.Width
            Width += columnsWidth - ClientSize.Width
        End If
    End Sub

    Private Sub WriteInRegistryFormState()
        Registry.SetValue(registryPath, "WindowState", CInt(WindowState))
    End Sub

    Private Sub WriteInRegistryFormSize()
        ' A maximised or minimised window keeps the bounds it had before.
        Dim formBounds As Rectangle = IIf(WindowState = FormWindowState.Normal, Bounds, RestoreBounds)
        Registry.SetValue(registryPath, "Left", formBounds.Left)
        Registry.SetValue(registryPath, "Top", formBounds.Top)
        Registry.SetValue(registryPath, "Width", formBounds.Width)
        Registry.SetValue(registryPath, "Height", formBounds.Height)
    End Sub

    ''' <summary>
    ''' Shows the tray icon. Its menu holds trayMenuMinimize, which frmMain_Resize finds by name,
    ''' and trayMenuExit.
    ''' </summary>
    Private Sub CreateNotifyIcon()
        trayMenuMinimize.Name = "trayMenuMinimize"
        trayMenuMinimize.Text = My.Resources.TrayMenuMinimize
        trayMenuExit.Text = My.Resources.TrayMenuExit
        myNotifyIcon.ContextMenuStrip = New ContextMenuStrip(components)
        myNotifyIcon.ContextMenuStrip.Items.AddRange(New ToolStripItem() {trayMenuMinimize, trayMenuExit})
        myNotifyIcon.Icon = Icon
        myNotifyIcon.Visible = True
    End Sub

    ''' <summary>
    ''' Asks whether to save the unsaved changes: Yes saves them, No drops them, and Cancel (or a
    ''' save that did not happen) sets cancel.
    ''' </summary>
    Friend Sub FileClose(ByRef cancel As Boolean)
        If mnuSave.Enabled Then
            Select Case MyMsgBox.Show(My.Resources.SaveChanges, Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    FileSave()
                    cancel = mnuSave.Enabled
                Case DialogResult.Cancel
                    cancel = True
            End Select
        End If
    End Sub

    ''' <summary>Shows ReadKeys.keyStrings as the unchanged list of openFile, Nothing for a new list.</summary>
    Private Sub ShowKeyList(ByVal openFile As OpenFileDialog)
        myOpenFile = openFile
        KeyViewer.Write()
        mnuSave.Enabled = False
        SetTitle()
    End Sub

    Private Sub SetTitle()
        Text = If(myOpenFile Is Nothing, My.Resources.NewKeyFile, myOpenFile.SafeFileName) & " - " & Application.ProductName
    End Sub

    Private Sub mnuCreate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCreate.Click, ToolButtonCreate.Click
        Dim cancel As Boolean
        FileClose(cancel)
        If Not cancel Then
            ReadKeys.keyStrings.Clear()
            ShowKeyList(Nothing)
        End If
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpen.Click, ToolButtonOpen.Click
        Dim cancel As Boolean
        Dim openFile As New OpenFileDialog With {.Filter = My.Resources.KeyFileFilter}
        FileClose(cancel)
        If Not cancel AndAlso openFile.ShowDialog() = DialogResult.OK Then
            myStream = openFile.OpenFile()
            Try
                ReadKeys.keyStrings = New Xml.Serialization.XmlSerializer(GetType(List(Of KeyString))).Deserialize(myStream)
                ShowKeyList(openFile)
            Catch ex As Exception
                MyMsgBox.Show(My.Resources.FileNotRead & vbCrLf & openFile.FileName, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                myStream.Close()
                myStream = Nothing
            End Try
        End If
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click, ToolButtonSave.Click
        FileSave()
    End Sub

    ''' <summary>Writes the list to the open file, or asks for a file when the list is new.</summary>
    Private Sub FileSave()
        If myOpenFile Is Nothing Then
            FileSaveAs()
        Else
            KeyViewer.EndEdit()
            Using stream As IO.Stream = IO.File.Create(myOpenFile.FileName)
                Call New Xml.Serialization.XmlSerializer(GetType(List(Of KeyString))).Serialize(stream, ReadKeys.keyStrings)
            End Using
            mnuSave.Enabled = False
        End If
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveAs.Click
        FileSaveAs()
    End Sub

    ''' <summary>Saves the list to the file chosen, which becomes the open file.</summary>
    Private Sub FileSaveAs()
        Dim saveFile As New SaveFileDialog With {.Filter = My.Resources.KeyFileFilter}
        If saveFile.ShowDialog() = DialogResult.OK Then
            myOpenFile = New OpenFileDialog With {.FileName = saveFile.FileName}
            FileSave()
            SetTitle()
        End If
    End Sub

    ''' <summary>Writes the shown cryption's entries to a text file, in the layout Copy writes.</summary>
    Private Sub mnuSaveCryption_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveCryption.Click
        Dim saveFile As New SaveFileDialog With {.Filter = My.Resources.TextFileFilter}
        KeyViewer.EndEdit()
        If saveFile.ShowDialog() = DialogResult.OK Then IO.File.WriteAllText(saveFile.FileName, KeyViewer.RangesText(ReadFile.ranges))
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClose.Click
        Dim cancel As Boolean
        FileClose(cancel)
        If Not cancel Then
            ReadKeys.keyStrings.Clear()
            ShowKeyList(Nothing)
            KeyViewer.Visible = False
            Text = Application.ProductName
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click, trayMenuExit.Click
        Close()
    End Sub

    ''' <summary>Prints the shown cryption's entries, in the layout Copy writes, from a preview.</summary>
    Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrint.Click, ToolButtonPrint.Click
        Dim lines() As String = Split(KeyViewer.RangesText(ReadFile.ranges), vbCrLf)
        Dim lineIndex As Integer = 0
        Dim document As New Printing.PrintDocument
        AddHandler document.BeginPrint, Sub() lineIndex = 0
        AddHandler document.PrintPage, Sub(printSender As Object, page As Printing.PrintPageEventArgs)
                                           Dim y As Single = page.MarginBounds.Top
                                           Dim lineHeight As Single = KeyViewer.DefaultCellStyle.Font.GetHeight(page.Graphics)
                                           While lineIndex < lines.Length AndAlso y + lineHeight <= page.MarginBounds.Bottom
                                               page.Graphics.DrawString(lines(lineIndex), KeyViewer.DefaultCellStyle.Font, Brushes.Black, page.MarginBounds.Left, y)
                                               y += lineHeight
                                               lineIndex += 1
                                           End While
                                           page.HasMorePages = lineIndex < lines.Length
                                       End Sub
        KeyViewer.EndEdit()
        Using preview As New PrintPreviewDialog With {.Document = document}
            preview.ShowDialog()
        End Using
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSelectAll.Click, ContextMenuSelectAll.Click
        If KeyViewer.IsCurrentCellInEditMode Then
            KeyViewer.myControl.SelectAll()
        Else
            KeyViewer.SelectAll()
        End If
    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCut.Click, ContextMenuCut.Click, ToolButtonCut.Click
        KeyViewer.Copy()
        KeyViewer.Delete(True)
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCopy.Click, ContextMenuCopy.Click, ToolButtonCopy.Click
        KeyViewer.Copy()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPaste.Click, ContextMenuPaste.Click, ToolButtonPaste.Click
        Dim myError As Byte
        If KeyViewer.IsCurrentCellInEditMode Then
            KeyViewer.PasteInControl(Clipboard.GetText, myError)
            If myError = 1 Then PasteMessage(My.Resources.PasteNotAllowed)
        Else
            PasteRangesText(Clipboard.GetText)
        End If
    End Sub

    ''' <summary>
    ''' Pastes the entries of a text in the layout Copy writes, and tells why when it cannot.
    ''' </summary>
    Private Sub PasteRangesText(ByVal text As String)
        Dim myError As Byte
        Dim cryption As String = Nothing
        KeyViewer.PasteRanges(text, myError, cryption)
        Select Case myError
            Case 1
                PasteMessage(My.Resources.PasteNotReadable)
            Case 2
                PasteMessage(String.Format(My.Resources.PasteOtherCryption, cryption))
        End Select
    End Sub

    Private Sub PasteMessage(ByVal text As String)
        MyMsgBox.Show(text, My.Resources.PasteCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDelete.Click, ContextMenuDelete.Click, ToolButtonDelete.Click
        KeyViewer.Delete(False)
    End Sub

    Private Sub mnuInsertRows_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertRows.Click, ContextMenuInsertRow.Click, ToolButtonInsertRows.Click
        NewEntry(False)
    End Sub

    Private Sub mnuAddRows_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddRows.Click, ContextMenuAddRow.Click, ToolButtonAddRows.Click
        NewEntry(True)
    End Sub

    ''' <summary>
    ''' A new entry of the shown cryption, with its first key type, a zero key and an empty name:
    ''' added at the end, or inserted before the current entry.
    ''' </summary>
    Private Sub NewEntry(ByVal add As Boolean)
        Dim rangeIndex As Integer
        Dim type As String = ReadKeys.FindKeyTypes(currentCryption)(0)
        Dim keyLength As Integer = ReadKeys.FindLength(type)
        Dim entry As New KeyString With {.Cryption = currentCryption, .KeyLength = keyLength, _
            .CA = ReadKeys.FindCA(currentCryption), .ID = "00", .ProviderIdent = "000000", .Type = type, .Index = "00", _
            .Key = New String("0"c, keyLength * 2), .ProviderName = ""}
        If currentCryption = My.Resources.BISS Then entry.Frequency = "00000"
        KeyViewer.AddInsertKeyStringAndRange(add OrElse ReadFile.ranges.Count = 0, rangeIndex, entry)
    End Sub

    Private Sub mnuCutKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCutKeys.Click, ContextMenuCutKey.Click, ToolButtonCutKey.Click
        KeyViewer.CopyKeys()
        ' A key of zeros, pasted through the grid, reaches the entry's KeyString too.
        KeyViewer.PasteKey(New String("0"c, KeyViewer.CurrentRange.KeyString.KeyLength * 2), 0)
    End Sub

    Private Sub mnuCopyKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCopyKeys.Click, ContextMenuCopyKey.Click, ToolButtonCopyKey.Click
        KeyViewer.CopyKeys()
    End Sub

    Private Sub mnuPasteKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPasteKeys.Click, ContextMenuPasteKey.Click, ToolButtonPasteKey.Click
        Dim myError As Byte
        KeyViewer.PasteKey(Clipboard.GetText, myError)
        Select Case myError
            Case 1
                PasteMessage(My.Resources.PasteNotKey)
            Case 3
                PasteMessage(My.Resources.PasteKeyLength)
        End Select
    End Sub

    Private Sub mnuDeleteKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteKeys.Click, ContextMenuDeleteKey.Click, ToolButtonDeleteKey.Click
        KeyViewer.DeleteKeys()
    End Sub

    ''' <summary>Puts the degree sign at the caret of the Name editor, opened on the current entry.</summary>
    Private Sub mnuAddSymbol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddSymbol.Click, ContextMenuAddSymbol.Click
        If Not KeyViewer.IsCurrentCellInEditMode Then
            KeyViewer.CurrentCell = KeyViewer.CurrentRange.CellName
            KeyViewer.BeginEdit(False)
            ' Mono's editor selects its whole text when it takes the focus.
            KeyViewer.myControl.SelectionStart = KeyViewer.myControl.TextLength
        End If
        KeyViewer.myControl.SelectedText = ChrW(176)
    End Sub

    Private Sub mnuFixSort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFixSort.Click, ContextMenuFixSort.Click
        KeyViewer.FixSort()
    End Sub

    Private Sub mnuCancelSort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCancelSort.Click, ContextMenuCancelSort.Click
        KeyViewer.CancelSort()
        ChangeMenu()
    End Sub

    Private Sub MainMenu_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles MainMenu.PreviewKeyDown
        ' Ctrl+Tab from the main menu brings the focus back to the grid.
        If e.Control AndAlso Not e.Shift AndAlso e.KeyCode = Keys.Tab Then KeyViewer.Focus()
    End Sub

    ''' <summary>
    ''' Pastes the entries of a text file in the layout Copy writes. While ReadFile.myStream is
    ''' set, a list that is not empty is offered "replace all" first.
    ''' </summary>
    Private Sub mnuLoadKeysFromFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLoadKeysFromFile.Click
        Dim openFile As New OpenFileDialog With {.Filter = My.Resources.TextFileFilter}
        KeyViewer.EndEdit()
        If openFile.ShowDialog() = DialogResult.OK Then
            myStream = openFile.OpenFile()
            Try
                PasteRangesText(New IO.StreamReader(myStream).ReadToEnd)
            Finally
                myStream.Close()
                myStream = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Puts the shown cryption's entries into the soft's key file, in place of the entries of that
    ''' cryption there (a line starting with its symbol, and the indented key rows after it). The
    ''' other lines stay as they are, and a file that is not there yet is made.
    ''' </summary>
    Private Sub mnuInsertInSoft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertInSoft.Click
        Dim openFile As New OpenFileDialog With {.Filter = My.Resources.TextFileFilter, .CheckFileExists = False}
        Dim symbol As String = ReadKeys.FindCryptSymbol(currentCryption) & " "
        Dim lines As New List(Of String)
        Dim inEntry, inserted As Boolean
        KeyViewer.EndEdit()
        If openFile.ShowDialog() = DialogResult.OK Then
            If IO.File.Exists(openFile.FileName) Then
                For Each line As String In IO.File.ReadAllLines(openFile.FileName)
                    If line.StartsWith(symbol) Then
                        inEntry = True
                        If Not inserted Then lines.Add(KeyViewer.RangesText(ReadFile.ranges))
                        inserted = True
                    ElseIf Not (inEntry AndAlso line.StartsWith(Space(20))) Then
                        inEntry = False
                        lines.Add(line)
                    End If
                Next
            End If
            If Not inserted Then lines.Add(KeyViewer.RangesText(ReadFile.ranges))
            IO.File.WriteAllText(openFile.FileName, Join(lines.ToArray, vbCrLf) & vbCrLf)
        End If
    End Sub

    Private Sub mnuLoadToReceiverIQ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLoadToReceiverIQ.Click
        LoadToReceiver("IQ")
    End Sub

    Private Sub mnuLoadToReceiverMX_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLoadToReceiverMX.Click
        LoadToReceiver("MX")
    End Sub

    ''' <summary>
    ''' Sends the shown cryption's entries, in the layout Copy writes, to the receiver on the serial
    ''' port that the registry value "Port" names.
    ''' </summary>
    Private Sub LoadToReceiver(ByVal receiver As String)
        Dim portName As String = Registry.GetValue(registryPath, "Port", "COM1")
        KeyViewer.EndEdit()
        Try
            Using port As New IO.Ports.SerialPort(portName)
                port.Open()
                port.Write(KeyViewer.RangesText(ReadFile.ranges))
            End Using
            MyMsgBox.Show(String.Format(My.Resources.KeysLoaded, receiver), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MyMsgBox.Show(String.Format(My.Resources.PortNotOpened, portName) & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps each option in the registry value named as its item without "mnu"; Auto fit fits the
    ''' window at once when it is turned on.
    ''' </summary>
    Private Sub mnuOption_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAutoFit.Click, mnuMinimizeToTray.Click, mnuSaveLastCryption.Click
        Dim item As ToolStripMenuItem = sender
        Registry.SetValue(registryPath, Mid(item.Name, 4), item.Checked)
        If item Is mnuAutoFit AndAlso item.Checked Then FormSizeCorrection()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        MyMsgBox.Show(Application.ProductName & " " & Application.ProductVersion, mnuAbout.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub trayMenuMinimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles trayMenuMinimize.Click
        If WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
            Activate()
        Else
            ' The window leaves the taskbar before it is minimised: Mono makes a window anew when it
            ' leaves the taskbar, and the new one comes back restored.
            If mnuMinimizeToTray.Checked Then ShowInTaskbar = False
            WindowState = FormWindowState.Minimized
        End If
    End Sub

End Class
