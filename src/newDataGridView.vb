' Shows key strings in a grid where each KeyString becomes a range of rows, KeyLength / 8 rows
' long, with one key byte per key column and the other fields on the range's first or last row.
' Every row's Tag holds the index of its Range in ReadFile.ranges, and the number cell on the
' first row shows that index plus one. AddInsertRange, RemoveSelectedRanges, Sorting and FixSort
' must therefore rewrite Tags and numbers together with the list. ProcessDataGridViewKey and
' SetCurrentCellAddressCore snap the current cell and the selection to whole ranges, and the
' SelectionChanged handler mirrors selected ranges into selectedRanges. Edits, pastes and key
' deletions reach the KeyString through ChangeKeyString.
Imports System.Security.Permissions

Public Class newDataGridView : Inherits DataGridView


#Region "Variables"

    ''' <summary>
    ''' Minimum width of the Name column, which fills whatever width the fixed-width columns leave.
    ''' </summary>
    Public Const colNameMinWidth As Integer = 176
    ''' <summary>
    ''' Longest name the editor accepts. PasteKey and PasteRanges also use it as the largest name
    ''' length when they work out where a pasted entry ends.
    ''' </summary>
    Public Const colNameMaxInputLength As Integer = 24

    '################### Columns ########################################################################
    Public ColumnNumber As New NewColumn
    ''' <summary>
    ''' The sixteen columns are added in declaration order. Their indexes run from 0 for
    ''' ColumnNumber to 15 for ColumnName, with ColumnKey1 to ColumnKey8 at 6 to 13. ColumnsAdjust
    ''' and much of the range code depend on these fixed indexes.
    ''' </summary>
    Public ColumnCA As New NewColumn
    Public ColumnID As New NewColumn
    Public ColumnProv As New NewColumn
    Public ColumnType As New NewColumn
    Public ColumnIndex As New NewColumn
    ''' <summary>
    ''' Each key column holds one key byte as two hex characters, so a row holds eight bytes. The
    ''' eight headers are painted as one merged header over ColumnKey1 to ColumnKey8.
    ''' </summary>
    Public ColumnKey1 As New NewColumn
    Public ColumnKey2 As New NewColumn
    Public ColumnKey3 As New NewColumn
    Public ColumnKey4 As New NewColumn
    Public ColumnKey5 As New NewColumn
    Public ColumnKey6 As New NewColumn
    Public ColumnKey7 As New NewColumn
    Public ColumnKey8 As New NewColumn
    Public ColumnFreq As New NewColumn
    Public ColumnName As New NewColumn

    '################### for draging ####################################################################
    Private shiftSelRows As New List(Of DataGridViewRow)
    ''' <summary>
    ''' Key code of the last key taken by ProcessDataGridViewKey. SetCurrentCellAddressCore reads it
    ''' to decide how to move and resets it to Keys.None at its end, so a move with no key pending
    ''' is treated as mouse-driven or code-driven.
    ''' </summary>
    Private myKey As Keys
    ''' <summary>
    ''' Row that held the current cell after the last call of SetCurrentCellAddressCore. Its range
    ''' is compared with the target range to extend or shrink selections.
    ''' </summary>
    Private prevRow As DataGridViewRow
    ''' <summary>
    ''' Header column last under the mouse, with the key columns reported as ColumnKey1, or -1 after
    ''' the mouse leaves a header. Header repaints happen only when this value changes.
    ''' </summary>
    Private prevColIndex As Integer = -1
    ''' <summary>
    ''' Row index of the last mouse press with any button; -1 means a header was pressed.
    ''' </summary>
    Private mouseDownRowIndex As Integer = -1
    ''' <summary>
    ''' Row index of the last left-button press: -1 for a header, and -2 while no left press is in
    ''' progress. MouseUp sets it back to -2.
    ''' </summary>
    Private leftButtonMouseDownRowIndex As Integer = -2
    ''' <summary>
    ''' Header column of the last left press, with key columns folded onto ColumnKey1. OnCellMouseUp
    ''' sorts only when the release maps to the same value.
    ''' </summary>
    Private leftButtonMouseDownColIndex As Integer = -2
    ''' <summary>
    ''' Bounds of the merged key header as last painted, eight key columns wide. OnCellMouseLeave
    ''' uses it to ignore moves from one key header cell to another.
    ''' </summary>
    Private columnKey1Rec As New Rectangle
    ''' <summary>
    ''' The grid's own vertical scroll bar, taken from its child controls by the constructor.
    ''' </summary>
    Private v_Scroll As VScrollBar
    '################### for sorting ####################################################################
    Public sorted_Column As Integer = 0
    Public sort_Order As SortOrder = SortOrder.Ascending
    '################### for control  ###################################################################
    Public WithEvents myControl As DataGridViewTextBoxEditingControl

    ''' <summary>
    ''' Ranges selected in the grid, in the order they became selected. The SelectionChanged handler
    ''' keeps it in step, and Copy, Delete and Sorting read it.
    ''' </summary>
    Public selectedRanges As New List(Of Range)

#End Region ' #################################################################################################

    ''' <summary>
    ''' Raised once for each range added to or removed from selectedRanges. Also raised when the
    ''' grid has no visible rows or all ranges are removed.
    ''' </summary>
    Public Event SelectedRangesChanged()


    ''' <summary>
    ''' Sets the grid's look and behaviour, then adds and configures the columns. ColumnsAdjust must
    ''' run after AddRange because it tells the columns apart only by Index.
    ''' </summary>
    Sub New()
        MyBase.New()

        'view settings
        Dim defaultCellStyle As New DataGridViewCellStyle
        With defaultCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            .Font = New Font("Courier New", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(204, Byte))
            .WrapMode = DataGridViewTriState.False
            .BackColor = Color.White
            .ForeColor = Color.Black
            .SelectionBackColor = Color.FromArgb(225, 225, 228)
            .SelectionForeColor = Color.DarkBlue
        End With
        ' Users cannot reorder, add, delete or resize rows and columns, since ranges are tied to
        ' fixed column indexes and to row positions that only this class changes.
        AllowUserToOrderColumns = False
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeColumns = False
        AllowUserToResizeRows = False
        AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        BackgroundColor = defaultCellStyle.BackColor
        BorderStyle = BorderStyle.None
        CausesValidation = True
        ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        ColumnHeadersDefaultCellStyle.BackColor = SystemColors.Control
        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DefaultCellStyle = defaultCellStyle
        Dock = DockStyle.Fill
        EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        EnableHeadersVisualStyles = False
        GridColor = Color.LightGray
        Name = "KeyViewer"
        RowHeadersVisible = False
        RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
        ' Selection is by whole rows, and the range code selects every row of a range together.
        SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' With StandardTab off, Tab moves between cells. ProcessDataGridViewKey handles it and
        ' wraps from the Name column back to the start of the row.
        StandardTab = False
        ShowCellToolTips = False
        TabIndex = 0
        TabStop = True
        Width = 670

        Columns.AddRange(ColumnNumber, ColumnCA, ColumnID, ColumnProv, ColumnType, ColumnIndex, _
                         ColumnKey1, ColumnKey2, ColumnKey3, ColumnKey4, ColumnKey5, ColumnKey6, ColumnKey7, ColumnKey8, _
                         ColumnFreq, ColumnName)
        ColumnsAdjust()
        ' Finds the built-in vertical scroll bar among the grid's child controls.
        For Each cont As Control In Controls
            If TypeOf cont Is VScrollBar Then v_Scroll = _
                CType(cont, VScrollBar)
        Next

    End Sub


#Region "Form Events"
    '------Event Painting  -----------------------------------------------------------------------------------------
    Private Sub newDataGridView_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) _
    Handles MyBase.CellPainting

        ' Only header cells are drawn here; data cells keep the default painting.
        If e.RowIndex < 0 Then

            Dim recHead As Rectangle = e.CellBounds
            ' Headers of ColumnKey2 to ColumnKey8 are not drawn on their own. The ColumnKey1
            ' header is widened to cover them, and e.Handled below still stops their default
            ' painting.
            Dim paintHeader As Boolean = Not (e.ColumnIndex > ColumnKey1.Index AndAlso _
                                     e.ColumnIndex <= ColumnKey8.Index)
            Dim backColorTop As Color, backColorBottom As Color

            If paintHeader Then

                If e.ColumnIndex = ColumnKey1.Index Then
                    ' Stretches the ColumnKey1 header over all eight key columns, which
                    ' ColumnsAdjust gives the same width; 24 pixels each gives a 192-pixel merged
                    ' header. The rectangle is kept for the mouse-leave test.
                    recHead.Width = recHead.Width * 8
                    columnKey1Rec = recHead
                End If

                backColorTop = SystemColors.ControlLightLight
                backColorBottom = SystemColors.ControlDark


                ' While a header is held with the left button, only that header changes: it gets
                ' an inverted gradient while the pointer stays on it and a flatter one once
                ' dragged off. With no header held, the header under the pointer gets the hover
                ' bottom colour.
                If leftButtonMouseDownRowIndex = -1 Then
                    If e.ColumnIndex = leftButtonMouseDownColIndex Then
                        If recHead.Contains(PointToClient(MousePosition)) Then
                            backColorTop = SystemColors.Control
                            backColorBottom = SystemColors.ControlLightLight
                        Else
                            backColorBottom = SystemColors.Control
                        End If
                    End If
                Else
                    If recHead.Contains(PointToClient(MousePosition)) Then
                        backColorBottom = SystemColors.Control
                    End If
                End If
                PaintColumnHeader(e, recHead, backColorTop, backColorBottom)
            End If

            ' Set for every header cell, so no header also gets the default drawing.
            e.Handled = True
        End If

    End Sub 'CellPainting
    '------GotFocus------------------------------------------------------------------------------------------------
    Private Sub newDataGridView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.GotFocus
        ' Repaints the whole grid whenever focus arrives or leaves.
        Invalidate()
    End Sub 'GotFocus
    '------LostFocus-----------------------------------------------------------------------------------------------
    Private Sub newDataGridView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.LostFocus
        Invalidate()
    End Sub 'LostFocus
    '------MouseUp-------------------------------------------------------------------------------------------------
    Private Sub newDataGridView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles MyBase.MouseUp

        If e.Button = MouseButtons.Left Then
            ' Ending a header press repaints all headers so the pressed look goes away. The value
            ' -2 then marks that no left press is active.
            If leftButtonMouseDownRowIndex = -1 Then
                InvalidateHeader()
            End If
            leftButtonMouseDownRowIndex = -2
            leftButtonMouseDownColIndex = -2
        End If

    End Sub 'MouseUp
    '------SelectionChanged------------------------------------------------------------------------------------
    Private Sub newDataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.SelectionChanged

        ' # Accepting ranges by mouse 
        RemoveHandler SelectionChanged, AddressOf newDataGridView_SelectionChanged
        ' Static, so it keeps its value between calls. The handler is detached for the whole body,
        ' so the ClearSelection and Selected changes made here do not call it again.
        Static userSelect As Boolean
        Dim rangeInd As Integer

        ' Updated only when no button or only the left button is down: it is true while the left
        ' button drags and false once the button is released.
        If MouseButtons = MouseButtons.None OrElse MouseButtons = MouseButtons.Left Then userSelect = MouseButtons <> MouseButtons.None
        ' A left-button selection collapses to the current range: everything is cleared and that
        ' range's rows are selected again.
        If userSelect Then
            If CurrentRange() IsNot Nothing Then
                ClearSelection()
                CurrentRange.Selected = True
            End If
            userSelect = False
        End If

        If CurrentRow IsNot Nothing Then
            ' Copies the current row's Selected state onto its range, found through the row's Tag.
            If CurrentRow.Tag IsNot Nothing AndAlso ReadFile.ranges.Count > 0 Then ReadFile.ranges(CType(CurrentRow.Tag, Integer)).Selected = CurrentRow.Selected
        End If

        ' With no visible rows there is nothing to compare, so listeners are only told that the
        ' selection may have changed.
        If Rows.GetRowCount(DataGridViewElementStates.Visible) = 0 Then
            RaiseEvent SelectedRangesChanged()
        Else
            ' Brings selectedRanges in line with each range's Selected flag. Newly selected ranges
            ' go to the end, so the list keeps selection order, and deselected ones are removed.
            ' The event is raised for each change, so one call may raise it several times.
            For Each rng As Range In ReadFile.ranges
                rangeInd = selectedRanges.IndexOf(rng)
                If rng.Selected Then
                    If rangeInd = -1 Then
                        selectedRanges.Add(rng)
                        RaiseEvent SelectedRangesChanged()
                    End If
                ElseIf rangeInd <> -1 Then
                    selectedRanges.RemoveAt(rangeInd)
                    RaiseEvent SelectedRangesChanged()
                End If
            Next
        End If

        AddHandler SelectionChanged, AddressOf newDataGridView_SelectionChanged

    End Sub 'SelectionChanged Event
    '------MyEditControl----------------------------------------------------------------------------------------------------
    Private Sub newDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) _
    Handles MyBase.EditingControlShowing

        ' # Setting parameters for myControl
        Dim column As NewColumn = CType(CurrentCell.OwningColumn, NewColumn)

        ' Kept in a WithEvents field so the PreviewKeyDown, KeyDown and Validating handlers below
        ' attach to the editor.
        myControl = CType(e.Control, DataGridViewTextBoxEditingControl)
        With myControl
            ' Uses the column's MaxInputLength, for example 2 for a key byte or 5 for the
            ' frequency. Validating pads shorter input with zeros up to this length.
            .MaxLength = column.MaxInputLength
            ' Hex columns force upper case; only Name and Type keep the case the user types.
            .CharacterCasing = If(column.Index = ColumnName.Index Or column.Index = ColumnType.Index, _
                                  CharacterCasing.Normal, CharacterCasing.Upper)
            .BorderStyle = BorderStyle.Fixed3D
            .Dock = DockStyle.Fill
        End With

    End Sub 'EditControlShowing


    Private Sub myControl_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) _
    Handles myControl.PreviewKeyDown

        With myControl
            Select Case e.KeyCode
                Case Keys.Left
                    ' When the whole text is selected, Left first clears the selection and puts
                    ' the caret at position 1, and then the key itself moves the caret.
                    If .SelectionLength = .TextLength Then
                        .DeselectAll()
                        .SelectionStart = 1
                    End If
                Case Keys.End, Keys.Home
                    ' Home and End drop any selection, so they move the caret instead of acting on
                    ' a selection.
                    .DeselectAll()
            End Select
        End With

    End Sub

    ''' <summary>
    ''' .NET passes the editor's keys, but for its arrows, Home, End and page keys, through
    ''' ProcessDialogKey, and gives Enter and Escape to ProcessDataGridViewKey, which ends the edit,
    ''' before the editor sees them; Mono gives them all to the editor.
    ''' </summary>
    Private Sub myControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles myControl.KeyDown
        Select Case e.KeyCode
            ' Navigation keys are left to the text box's own caret handling.
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
            Case Keys.Return, Keys.Escape
                ' This runs only while a cell is being edited. Escape first puts the cell's stored
                ' value back in the editor; then the grid's key processing ends or cancels the
                ' edit, and Focus takes focus back from the editor.
                If IsCurrentCellInEditMode Then
                    ' Mono's CancelEdit leaves the typed text in the editor, for Validating to write,
                    ' and the focus in the hidden editor.
                    If e.KeyCode = Keys.Escape Then myControl.Text = CStr(CurrentCell.Value)
                    ProcessDataGridViewKey(e)
                    Focus()
                End If
            Case Else
                ' Every other key goes through ProcessDialogKey, which returns True only for keys
                ' IsPossibleKey rejects for the current column. True suppresses the key press, so
                ' the character never reaches the editor.
                e.SuppressKeyPress = ProcessDialogKey(e.KeyData)
        End Select
    End Sub

    Private Sub myControl_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles myControl.Validating

        ' Non-name columns are padded on the left to the editor's MaxLength: "5" in the Index
        ' column becomes "05", and "123" in the frequency column becomes "00123".
        If CurrentCellAddress.X <> ColumnName.Index Then ' # Filling zeros before edit string
            myControl.Text = New String("0"c, myControl.MaxLength - myControl.TextLength) & myControl.Text
        End If
        ' Mono validates the editor before the grid has pushed its text into the cell.
        CurrentCell.Value = myControl.Text
        ' Copies the new value into the range's KeyString, so the grid and the key list hold the
        ' same data.
        ChangeKeyString(CType(CurrentCell, newTextBoxCell))

    End Sub


#End Region ' #################################################################################################


#Region "Keyboard Processing"

    ' # Processing defined keys
    <UIPermission(SecurityAction.LinkDemand, Window:=UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        ' Drops the modifier bits, so Shift+A and A are judged alike.
        Dim key As Keys = keyData And Keys.KeyCode

        ' Returning True consumes keys the current column does not accept. Accepted keys fall
        ' through with the function's default False and without a call to the base method, so they
        ' are not consumed here.
        If Not IsPossibleKey(key) Then
            Return True
        End If

    End Function

    ' # To process defined key data and suppress the default behavior
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean

        Dim processed As Boolean
        Dim topRowIndex, lastRowIndex As Integer

        ' Range-aware handling needs at least one visible row; an empty grid gets only the base
        ' behaviour.
        If Rows.GetRowCount(DataGridViewElementStates.Visible) > 0 Then
            lastRowIndex = Rows.GetLastRow(DataGridViewElementStates.Visible)
            ' First and last selected rows, used to decide which way a Shift selection grows or
            ' shrinks.
            topRowIndex = Rows.GetFirstRow(DataGridViewElementStates.Selected)
            Dim bottomRowIndex As Integer = Rows.GetLastRow(DataGridViewElementStates.Selected)
            ' Built from ModifierKeys alone, only to read the Shift and Control flags.
            Dim keyData As New KeyEventArgs(ModifierKeys)
            ' Recorded for SetCurrentCellAddressCore, which the base navigation calls and which
            ' adjusts the target cell according to this key.
            myKey = e.KeyCode

            Select Case e.KeyCode

                Case Keys.Return, Keys.F2

                    ' VB binds And before Or, so the test reads (Return and editing) or read-only
                    ' column. In that case the cell moves right, or moves from an edited Name cell
                    ' back to the start of the row. Otherwise Return or F2 starts editing with the
                    ' text selected.
                    If e.KeyCode = Keys.Return AndAlso CurrentCell.IsInEditMode Or _
                       CurrentCell.OwningColumn.ReadOnly Then
                        ' Name is the last visible column (Mono's Columns.GetLastColumn gives Nothing).
                        If CurrentCell.OwningColumn Is ColumnName AndAlso _
                                                    CurrentCell.IsInEditMode Then
                            ProcessHomeKey(e.KeyData)
                        Else
                            ProcessRightKey(e.KeyData)
                        End If
                    Else
                        BeginEdit(True)
                    End If

                Case Keys.End, Keys.Home

                    ' Ctrl+Shift+End goes to the Name cell of the last visible row, and
                    ' Ctrl+Shift+Home to the top-left cell. Both go through this class's
                    ' SetCurrentCellAddressCore, which builds the Shift selection.
                    If ModifierKeys = (Keys.Shift Or Keys.Control) Then
                        If e.KeyCode = Keys.End Then
                            SetCurrentCellAddressCore(ColumnName.Index, lastRowIndex, True, False, False)
                        Else
                            SetCurrentCellAddressCore(0, 0, True, False, False)
                        End If
                    Else
                        processed = MyBase.ProcessDataGridViewKey(e)
                    End If

                Case Keys.Next, Keys.Prior

                    Dim rowIndx As Integer
                    ' Moves by the number of displayed rows, clamped to the grid. From row 10 with
                    ' 20 rows displayed and the last row at 25, PageDown goes to row 25. Keys.Next
                    ' is PageDown and Keys.Prior is PageUp.
                    If e.KeyCode = Keys.Next Then
                        rowIndx = CurrentCellAddress.Y + Rows.GetRowCount(DataGridViewElementStates.Displayed)
                        If rowIndx > lastRowIndex Then rowIndx = lastRowIndex
                    Else
                        rowIndx = CurrentCellAddress.Y - Rows.GetRowCount(DataGridViewElementStates.Displayed)
                        If rowIndx < 0 Then rowIndx = 0
                    End If
                    SetCurrentCellAddressCore(CurrentCellAddress.X, rowIndx, True, False, False)

                Case Keys.Down


                    ' With Shift held and the current range not the last one, shiftSelRows
                    ' collects the rows whose ranges must stay selected after
                    ' SetCurrentCellAddressCore clears and rebuilds the selection.
                    If keyData.Shift AndAlso _
                        CurrentRow.Tag <> Rows(lastRowIndex).Tag Then

                        If keyData.Control Then

                            ' Ctrl+Shift+Down: when the current range is the top of the selection,
                            ' every row from the bottom of the selection to the end is kept,
                            ' except the current range. Otherwise the selected rows above are
                            ' kept, plus all rows from the current one down if the selection does
                            ' not reach the end.
                            If Rows(topRowIndex).Tag = CurrentRow.Tag Then
                                For rIndex As Integer = bottomRowIndex To lastRowIndex
                                    If Rows(rIndex).Tag <> CurrentRow.Tag Then shiftSelRows.Add(Rows(rIndex))
                                Next
                            Else
                                For rIndex As Integer = topRowIndex To CurrentCellAddress.Y
                                    If Rows(rIndex).Tag <> CurrentRow.Tag AndAlso Rows(rIndex).Selected _
                                    Then shiftSelRows.Add(Rows(rIndex))
                                Next
                                If lastRowIndex <> bottomRowIndex Then
                                    For rIndex As Integer = CurrentCellAddress.Y To lastRowIndex
                                        shiftSelRows.Add(Rows(rIndex))
                                    Next
                                End If
                            End If
                        Else
                            ' Shift+Down alone: when the selection reaches below the current
                            ' range, the selected rows from here to the bottom stay, except the
                            ' current range, so the selection shrinks from the top. Otherwise the
                            ' selected rows from the top to here stay, and the selection grows
                            ' downward.
                            If ReadFile.ranges(Rows(bottomRowIndex).Tag).FirstRowIndex > _
                               ReadFile.ranges(CurrentRow.Tag).FirstRowIndex Then
                                For rIndex As Integer = CurrentCellAddress.Y To bottomRowIndex
                                    If Rows(rIndex).Tag <> CurrentRow.Tag AndAlso Rows(rIndex).Selected Then shiftSelRows.Add(Rows(rIndex))
                                Next
                            Else
                                For rIndex As Integer = topRowIndex To CurrentCellAddress.Y
                                    If Rows(rIndex).Selected Then shiftSelRows.Add(Rows(rIndex))
                                Next
                            End If

                        End If
                    End If

                    ' AndAlso binds before Or. The base moves down unless the current range is the
                    ' last one and the cell is outside the key columns; there only the key rows
                    ' can still be stepped through.
                    If CurrentRow.Tag <> Rows(lastRowIndex).Tag Or _
                       CurrentCellAddress.X >= ColumnKey1.Index AndAlso _
                       CurrentCellAddress.X <= ColumnKey8.Index Then

                        processed = MyBase.ProcessDataGridViewKey(e)
                    End If

                Case Keys.Up

                    ' Mirror of the Down case, working toward row 0 instead of the last row.
                    If keyData.Shift AndAlso _
                        CurrentRow.Tag <> Rows(0).Tag Then

                        If keyData.Control Then
                            If Rows(bottomRowIndex).Tag = CurrentRow.Tag Then
                                For rIndex As Integer = 0 To topRowIndex
                                    If Rows(rIndex).Tag <> CurrentRow.Tag Then shiftSelRows.Add(Rows(rIndex))
                                Next
                            Else
                                For rIndex As Integer = CurrentCellAddress.Y To bottomRowIndex
                                    If Rows(rIndex).Tag <> CurrentRow.Tag AndAlso Rows(rIndex).Selected Then shiftSelRows.Add(Rows(rIndex))
                                Next

                                If topRowIndex <> 0 Then
                                    For rIndex As Integer = 0 To CurrentCellAddress.Y
                                        shiftSelRows.Add(Rows(rIndex))
                                    Next
                                End If
                            End If
                        Else
                            If ReadFile.ranges(Rows(topRowIndex).Tag).FirstRowIndex < _
                               ReadFile.ranges(CurrentRow.Tag).FirstRowIndex Then
                                For rIndex As Integer = topRowIndex To CurrentCellAddress.Y
                                    If Rows(rIndex).Tag <> CurrentRow.Tag AndAlso Rows(rIndex).Selected Then shiftSelRows.Add(Rows(rIndex))
                                Next
                            Else
                                For rIndex As Integer = CurrentCellAddress.Y To bottomRowIndex
                                    If Rows(rIndex).Selected Then shiftSelRows.Add(Rows(rIndex))
                                Next
                            End If
                        End If
                    End If

                    ' As for Down: in the first range, Up moves only within the key columns.
                    If CurrentRow.Tag <> Rows(0).Tag Or _
                      CurrentCellAddress.X >= ColumnKey1.Index AndAlso _
                      CurrentCellAddress.X <= ColumnKey8.Index Then

                        processed = MyBase.ProcessDataGridViewKey(e)
                    End If


                Case Keys.Tab

                    ' Ctrl+Tab keeps the base behaviour.
                    If keyData.Control Then
                        processed = MyBase.ProcessDataGridViewKey(e)
                    ElseIf keyData.Shift Then
                        ' Shift+Tab wraps from the first column to the end of the row. myKey is
                        ' set to the key being simulated, so SetCurrentCellAddressCore reacts as
                        ' it would to that key.
                        If CurrentCell.ColumnIndex = 0 Then
                            myKey = Keys.End
                            processed = ProcessEndKey(e.KeyData)
                        Else
                            myKey = Keys.Left
                            processed = ProcessLeftKey(e.KeyData)
                        End If

                    Else
                        ' Tab wraps from the Name column, the last one, to the start of the row,
                        ' and otherwise moves right.
                        If CurrentCell.OwningColumn Is ColumnName Then
                            myKey = Keys.Home
                            processed = ProcessHomeKey(e.KeyData)
                        Else
                            myKey = Keys.Right
                            processed = ProcessRightKey(e.KeyData)
                        End If
                    End If

                Case Keys.Escape
                    ' Escape outside the editor discards any edit and leaves edit mode.
                    CancelEdit()
                    EndEdit()
                Case Else

                    processed = MyBase.ProcessDataGridViewKey(e)

            End Select

        Else
            processed = MyBase.ProcessDataGridViewKey(e)
        End If

        ProcessDataGridViewKey = processed

    End Function


#End Region ' #################################################################################################


#Region "Mouse Processing"

    Protected Overrides Sub OnCellMouseMove(ByVal e As DataGridViewCellMouseEventArgs)

        Dim colIndex As Integer


        If e.RowIndex < 0 Then

            ' Key header cells are folded onto ColumnKey1, so moving along the merged header does
            ' not repaint it.
            colIndex = HeaderColumnIndex(e.ColumnIndex)

            ' Hover repaints happen only when no button is pressed or a header press is in
            ' progress; a drag that started in the data area leaves the headers alone.
            If leftButtonMouseDownRowIndex = -1 Or e.Button = MouseButtons.None Then
                If colIndex <> prevColIndex Then InvalidateHeaderCells(e.ColumnIndex)
            End If
            prevColIndex = colIndex

        End If
        MyBase.OnCellMouseMove(e)

    End Sub

    Protected Overrides Sub OnCellMouseLeave(ByVal e As DataGridViewCellEventArgs)

        If e.RowIndex < 0 Then

            ' Leaving a header repaints it and resets prevColIndex, except when the pointer moves
            ' to another cell still inside the merged key header rectangle.
            If leftButtonMouseDownRowIndex = -1 Or MouseButtons = MouseButtons.None Then
                If IsMergeColumn(e.ColumnIndex) Then
                    If Not columnKey1Rec.Contains(PointToClient(MousePosition)) Then
                        InvalidateHeaderCells(e.ColumnIndex)
                        prevColIndex = -1
                    End If
                Else
                    InvalidateHeaderCells(e.ColumnIndex)
                    prevColIndex = -1
                End If

            End If
        End If
        MyBase.OnCellMouseLeave(e)

    End Sub

    Protected Overrides Sub OnCellMouseUp(ByVal e As DataGridViewCellMouseEventArgs)

        If e.Button = MouseButtons.Left Then
            If e.RowIndex = -1 Then
                Dim colIdx As Integer = HeaderColumnIndex(e.ColumnIndex)
                ' Sorts only when the left button is released over the header it was pressed on,
                ' with all key headers counting as one. A press on ColumnKey3's header and a
                ' release on ColumnKey5's both map to ColumnKey1, so the rows sort by the first
                ' key byte.
                If colIdx = leftButtonMouseDownColIndex Then
                    Sorting(colIdx)
                End If
                ' The header is repainted to drop its pressed look.
                InvalidateHeaderCells(colIdx)
            End If
        End If
        MyBase.OnCellMouseUp(e)

    End Sub

    Protected Overrides Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)

        With e

            ' Stored for every button. SetCurrentCellAddressCore reads it during mouse moves to
            ' find the range where a drag started.
            mouseDownRowIndex = .RowIndex
            If .Button = MouseButtons.Left Then leftButtonMouseDownRowIndex = .RowIndex

            If mouseDownRowIndex = -1 Then '  # Click on column header
                ' A header press commits any edit before a possible sort rewrites the cells.
                EndEdit()
                If .Button = MouseButtons.Left Then
                    leftButtonMouseDownColIndex = HeaderColumnIndex(.ColumnIndex)
                    InvalidateHeaderCells(.ColumnIndex)
                End If


            Else

                ' With Shift held, collects the selected rows of other ranges so their ranges can
                ' be selected again after the click.
                MemberSelectedRows(e.RowIndex, shiftSelRows)

                If Me.Item(e.ColumnIndex, e.RowIndex) Is CurrentCell Then 'Click on current cell

                    ' A plain left click on the current cell starts editing.
                    If e.Button = MouseButtons.Left And ModifierKeys = Keys.None Then BeginEdit(True)


                Else ' click on another cell

                    ' A right click is passed on as a left click, so it moves the current cell and
                    ' the selection the same way. The new arguments carry 0 for the pointer
                    ' position; the cell position comes from the outer arguments.
                    Dim buttons As MouseButtons = If(e.Button = MouseButtons.Right, _
                                                       MouseButtons.Left, _
                                                       e.Button)

                    EndEdit()
                    e = New DataGridViewCellMouseEventArgs _
                    (.ColumnIndex, .RowIndex, .X, .Y, _
                        New MouseEventArgs(buttons, .Clicks, 0, 0, .Delta))
                End If
            End If
            ' Gets the rewritten arguments when another cell was clicked, otherwise the originals.
            MyBase.OnCellMouseDown(e)

        End With

    End Sub

    ''' <summary>
    ''' Left empty and without the base call, so the base click handling does not run. OnCellMouseUp
    ''' already sorts on header clicks, and the base would also raise OnColumnHeaderMouseClick.
    ''' </summary>
    Protected Overrides Sub OnCellMouseClick(ByVal e As DataGridViewCellMouseEventArgs)

    End Sub

    ''' <summary>
    ''' Mono gives a header click neither OnCellMouseDown nor OnCellMouseUp, but raises this, whose
    ''' base would sort the rows itself; .NET raises it only from the base OnCellMouseClick.
    ''' </summary>
    Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
        ' The merged key header sorts by the first key byte, as in OnCellMouseUp.
        If e.Button = MouseButtons.Left Then Sorting(HeaderColumnIndex(e.ColumnIndex))
    End Sub

    ''' <summary>
    ''' Every change of the current cell passes here, whether from the base navigation, the mouse or
    ''' this class. The loop turns the requested cell into one that fits the range layout, calls the
    ''' base method, scrolls the range into view and updates range selection. A Ctrl-click that
    ''' deselects a range sends it round again to the nearest selected row. Afterwards the ranges of
    ''' collected and selected rows are marked selected, and prevRow, myKey and shiftSelRows are
    ''' reset for the next call.
    ''' </summary>
    Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean

        ' ####################################################################################
        ' # Code for consideration of mouse and keyboard actions and indexing by range order
        ' # and setting the sequence of selected ranges by rows.
        ' ####################################################################################

        ' While RemoveSelectedRanges takes rows out, Mono moves the current cell off a row that goes,
        ' and a row of the removed last range, or prevRow, may name a range no longer in the list.
        If CurrentRow IsNot Nothing AndAlso rowIndex > -1 AndAlso _
           CInt(Rows(rowIndex).Tag) < ReadFile.ranges.Count AndAlso CInt(prevRow.Tag) < ReadFile.ranges.Count Then

            Dim rang, prevRange As Range
            ' Only a Ctrl-click can set this to False, and only then does the loop run more than
            ' once.
            Dim selected As Boolean = True
            ' stepOver clears the grid selection after the move; clearSelect deselects the
            ' previous range after the move.
            Dim stepOver, clearSelect As Boolean
            Dim e As New KeyEventArgs(ModifierKeys)

            Do

                rang = ReadFile.ranges(CInt(Me.Rows(rowIndex).Tag))
                prevRange = ReadFile.ranges(CInt(prevRow.Tag))

                If MouseButtons <> MouseButtons.None Then

                    ' #  It's Mouse !

                    selected = IIf(throughMouseClick AndAlso _
                                   ModifierKeys = Keys.Control, _
                                   Rows(rowIndex).Selected, True)
                    ' During a drag that started on a data row, the range being left is deselected
                    ' when it lies beyond the starting range. This applies when moving down in the
                    ' columns left of the keys, or up in the columns right of them. Example: a
                    ' drag started on the range at row 10 went up to row 5 and now comes back to
                    ' row 6, so the range at row 5 is deselected.
                    If mouseDownRowIndex > -1 Then
                        If columnIndex < ColumnKey1.Index Then
                            If prevRange.FirstRowIndex < rang.FirstRowIndex AndAlso _
                               prevRange.FirstRowIndex < ReadFile.ranges(CInt(Rows(mouseDownRowIndex).Tag)).FirstRowIndex Then
                                clearSelect = True
                            End If
                        ElseIf columnIndex > ColumnKey8.Index Then
                            If prevRange.FirstRowIndex > rang.FirstRowIndex AndAlso _
                               prevRange.FirstRowIndex > ReadFile.ranges(CInt(Rows(mouseDownRowIndex).Tag)).FirstRowIndex Then
                                clearSelect = True
                            End If
                        End If
                    End If
                    ' Snaps the row to fit the column: the range's first row left of the keys, its
                    ' last row right of them, and the row itself inside them.
                    rowIndex = MyRowIndex(rang, columnIndex, rowIndex)

                Else

                    ' A key press is pending. With neither mouse nor key, the Else branch below
                    ' only snaps the row.
                    If myKey <> Keys.None Then

                        ' #  It's not Mouse ! ( # It's Keys !)

                        ' # Code for consideration of keys Enter or F2 
                        Select Case myKey
                            Case Keys.Return, Keys.F2
                                Select Case columnIndex
                                    ' Number and CA are read-only, so Return or F2 there goes to
                                    ' the ID cell on the range's first row.
                                    Case Is < ColumnID.Index
                                        rowIndex = rang.FirstRowIndex
                                        columnIndex = ColumnID.Index
                                    Case ColumnType.Index
                                        ' Me.ColumnIndex is the column field; plain ColumnIndex
                                        ' would name the parameter, because VB ignores case. The
                                        ' read-only Type cell hands editing on to the Index cell.
                                        columnIndex = Me.ColumnIndex.Index

                                    Case ColumnName.Index
                                    ' Name stays where it is. The frequency cell goes to
                                    ' FindRight, which moves to the first key cell of the next row
                                    ' when the target row is not the range's last.
                                    Case Is > ColumnKey8.Index
                                        FindRight(rang, columnIndex, rowIndex)
                                End Select

                            Case Keys.Down, Keys.Up

                                ' # Code for consideration of keys Up and Down
                                If columnIndex < ColumnKey1.Index Then
                                    ' Left of the keys, Down moves by whole ranges: if the base
                                    ' moved into the second row of a range, the target becomes the
                                    ' next range. Example: with range A on rows 0-1 and B on rows
                                    ' 2-3, Down from row 0 targets row 1, so the range becomes B
                                    ' and the row snaps to 2.
                                    If rowIndex = rang.FirstRowIndex OrElse _
                                       myKey <> Keys.Down OrElse _
                                       e.Control Then
                                    Else
                                        rang = ReadFile.ranges(CInt(Rows(rang.LastRowIndex + 1).Tag))
                                    End If
                                ElseIf columnIndex > ColumnKey8.Index Then
                                    ' Right of the keys, Up moves by whole ranges in the same way
                                    ' and lands on the last row of the range above.
                                    If rowIndex = rang.LastRowIndex OrElse _
                                        myKey <> Keys.Up OrElse _
                                        e.Control Then

                                    Else
                                        rang = ReadFile.ranges(CInt(Rows(rang.FirstRowIndex - 1).Tag))
                                    End If
                                Else
                                    ' In the key columns, Shift+Down or Shift+Up steps a whole
                                    ' range. If the move stayed inside the previous range and that
                                    ' range is not the last (or first), the range below (or above)
                                    ' is taken, and the cell goes to its last (or first) row.
                                    If e.Shift Then
                                        If myKey = Keys.Down Then
                                            If rang Is prevRange AndAlso rang IsNot ReadFile.ranges(CInt(Rows(Rows.GetLastRow(DataGridViewElementStates.Visible)).Tag)) Then
                                                rang = ReadFile.ranges(CInt(Rows(rang.LastRowIndex + 1).Tag))
                                            End If
                                            rowIndex = rang.LastRowIndex
                                        Else
                                            If rang Is prevRange AndAlso rang IsNot ReadFile.ranges(CInt(Rows(0).Tag)) Then
                                                rang = ReadFile.ranges _
                                                (CInt(Rows(rang.FirstRowIndex - 1).Tag))
                                            End If
                                            rowIndex = rang.FirstRowIndex
                                        End If
                                    End If
                                End If
                                rowIndex = MyRowIndex(rang, columnIndex, rowIndex)
                                ' Shift alone rebuilds the selection from shiftSelRows. Without
                                ' Shift, the previous range is deselected after the move when the
                                ' previous row is not selected at this point.
                                If e.Shift Then
                                    If Not e.Control Then stepOver = True
                                Else
                                    clearSelect = Not prevRow.Selected
                                End If

                            Case Keys.PageDown, Keys.PageUp

                                ' Page keys always rebuild the selection from shiftSelRows after
                                ' the move.
                                rowIndex = MyRowIndex(rang, columnIndex, rowIndex)
                                stepOver = True

                                If e.Shift Then
                                    Dim topRowSelectIndex As Integer = Rows.GetFirstRow(DataGridViewElementStates.Selected)
                                    Dim bottomRowSelectIndex As Integer = Rows.GetLastRow(DataGridViewElementStates.Selected)

                                    ' PageDown: if the previous row was at the top of the
                                    ' selection, the bottom end is the anchor and the span starts
                                    ' there. Example: with rows 4-9 selected, PageDown from row 4
                                    ' to row 20 keeps rows 9-20 selected.
                                    If myKey = Keys.PageDown Then

                                        If prevRow.Tag = Rows(topRowSelectIndex).Tag Then topRowSelectIndex = Math.Min(bottomRowSelectIndex, rowIndex)
                                        bottomRowSelectIndex = Math.Max(bottomRowSelectIndex, rowIndex)

                                    Else
                                        ' PageUp: the span ends at the bottom of the selection
                                        ' when the previous range lies above the bottom selected
                                        ' range, and otherwise at its top. It starts at the new
                                        ' row or the old top, whichever is higher.
                                        bottomRowSelectIndex = Math.Max(rowIndex, _
                                                               IIf(prevRange.FirstRowIndex < ReadFile.ranges(CInt(Rows(bottomRowSelectIndex).Tag)).FirstRowIndex, _
                                                                   bottomRowSelectIndex, topRowSelectIndex))
                                        topRowSelectIndex = Math.Min(rowIndex, topRowSelectIndex)
                                    End If

                                    For indx As Integer = topRowSelectIndex To bottomRowSelectIndex
                                        shiftSelRows.Add(Rows(indx))
                                    Next

                                End If

                            Case Keys.Home, Keys.End

                                rowIndex = MyRowIndex(rang, columnIndex, rowIndex)

                                ' Only Ctrl+Shift with Home or End builds a selection here.
                                ' Selected rows of other ranges behind the previous row are kept:
                                ' above it for End, below it for Home. When the target row is not
                                ' yet selected, every row between the previous row and the target
                                ' is added.
                                If ModifierKeys = (Keys.Shift Or Keys.Control) Then


                                    stepOver = True

                                    If myKey = Keys.End Then
                                        For indx As Integer = 0 To prevRow.Index

                                            If Rows(indx).Tag <> prevRow.Tag AndAlso _
                                            Rows(indx).Selected Then shiftSelRows.Add(Rows(indx))
                                        Next

                                        If Not Rows(rowIndex).Selected Then
                                            For indx As Integer = prevRow.Index To rowIndex
                                                shiftSelRows.Add(Rows(indx))
                                            Next
                                        End If

                                    Else
                                        For indx As Integer = prevRow.Index To Rows.GetLastRow(DataGridViewElementStates.Visible)

                                            If Rows(indx).Tag <> prevRow.Tag AndAlso _
                                            Rows(indx).Selected Then shiftSelRows.Add(Rows(indx))
                                        Next

                                        If Not Rows(rowIndex).Selected Then
                                            For indx As Integer = rowIndex To prevRow.Index
                                                shiftSelRows.Add(Rows(indx))
                                            Next
                                        End If

                                    End If

                                End If

                            Case Keys.Right, Keys.Left

                                ' Ctrl+Right and Ctrl+Left go to the last or first row of the
                                ' range, matching the row layout at the far columns.
                                If e.Control Then
                                    rowIndex = IIf(myKey = Keys.Right, rang.LastRowIndex, rang.FirstRowIndex)
                                Else
                                    ' Stepping off the key block wraps inside it. Left from
                                    ' ColumnKey1 on a row that is not the range's first goes to
                                    ' ColumnKey8 of the row above. Right from ColumnKey8 on a row
                                    ' that is not the last goes to ColumnKey1 of the row below.
                                    If columnIndex < ColumnKey1.Index Then

                                        FindLeft(rang, columnIndex, rowIndex)

                                    ElseIf columnIndex > ColumnKey8.Index Then

                                        FindRight(rang, columnIndex, rowIndex)

                                    End If

                                End If
                        End Select

                    Else
                        ' No mouse button and no pending key, as when code sets CurrentCell: the
                        ' row is only snapped, and -1 becomes row 0.
                        rowIndex = MyRowIndex(rang, columnIndex, rowIndex)
                        If rowIndex = -1 Then rowIndex = 0

                    End If

                End If

                ' Only the base call's result is returned.
                SetCurrentCellAddressCore = _
                MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)

                ' ##### Setting view of visualizing range #######
                On Error Resume Next
                ' Scrolls so the whole range is visible where possible.
                CurrentRangeDisplay(rang)
                If stepOver Then ClearSelection()
                ' Mouse clicks never deselect the previous range here.
                If prevRow.Index <> rowIndex AndAlso _
                   Not throughMouseClick AndAlso _
                   clearSelect Then
                    ReadFile.ranges(CInt(prevRow.Tag)).Selected = False
                End If
                ' When no more rows are selected than this range has, a Ctrl-click deselect is
                ' undone, so a Ctrl-click cannot leave no range selected.
                If Rows.GetRowCount(DataGridViewElementStates.Selected) <= rang.RowCount AndAlso Not selected Then selected = True
                rang.Selected = selected
                ' A deselected range cannot keep the current cell, so the loop repeats with the
                ' nearest selected row.
                If Not selected Then rowIndex = NearestRowIndex(rowIndex)

            Loop While Not selected
            ' ##### Code for ranges selected under shift key ######
            If e.Shift Then
                ' With Shift held, each collected row's range is selected again after the clearing
                ' above.
                For Each sRow As DataGridViewRow In shiftSelRows
                    ReadFile.ranges(CInt(sRow.Tag)).Selected = True
                Next
            End If

            ' Marks the range of every selected row as selected. myRowTag skips the remaining rows
            ' of a range when they come one after another.
            Dim myRowTag As Integer = -1
            For Each row As DataGridViewRow In SelectedRows
                If row.Tag <> myRowTag Then
                    ReadFile.ranges(CInt(row.Tag)).Selected = True
                    myRowTag = CInt(row.Tag)
                End If
            Next
        Else
            ' With no current row, with row -1, or with a Tag or prevRow beyond the range list,
            ' the base method runs unchanged.
            SetCurrentCellAddressCore = _
                MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)

        End If

        ' rowIndex holds the adjusted index here, so prevRow is the row actually chosen.
        If rowIndex > -1 Then prevRow = Rows(rowIndex)
        ' A pending key and the collected Shift rows apply to one move only.
        myKey = Keys.None
        shiftSelRows.Clear()

    End Function


    Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)

        ' # Border under last key

        If e.RowIndex = ReadFile.ranges(CInt(Rows(e.RowIndex).Tag)).LastRowIndex Then

            ' A dark line along the bottom of a range's last row separates one range from the
            ' next.
            e.Graphics.DrawLine(Pens.DarkGray, _
                                e.RowBounds.Left, e.RowBounds.Bottom - 1, _
                                e.RowBounds.Right, e.RowBounds.Bottom - 1)
        End If

        MyBase.OnRowPostPaint(e)

    End Sub


#End Region ' #################################################################################################


#Region "Self defined functions"

    ' # Fixing parameters of columns
    Private Sub ColumnsAdjust()

        ' Configures each column by its index, since the names are only assigned here.
        For Each col As NewColumn In Columns

            With col
                Select Case .Index

                    Case 0
                        .Name = "ColumnNumber"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .MinimumWidth = 29
                        .Width = 29
                        .ReadOnly = True
                        ' Three digits. Sorting pads numbers to this width so they compare as text
                        ' in numeric order.
                        .MaxInputLength = 3
                        .HeaderText = "№"

                    Case 1
                        .MinimumWidth = 24
                        .Width = 24
                        .MaxInputLength = 2
                        .ReadOnly = True
                        .Name = "ColumnCA"
                        .HeaderText = "CA"

                    Case 2
                        .MinimumWidth = 24
                        .Width = 24
                        .MaxInputLength = 2
                        .Name = "ColumnID"
                        .HeaderText = "ID"

                    Case 3
                        .Name = "ColumnProv"
                        .MinimumWidth = 50
                        .Width = 50
                        .MaxInputLength = 6
                        .HeaderText = "Provider"

                    Case 4
                        .Name = "ColumnType"
                        .MinimumWidth = 50
                        .Width = 50
                        .ReadOnly = True
                        .MaxInputLength = 8
                        .HeaderText = "Type"

                    Case 5
                        .Name = "ColumnIndex"
                        .MinimumWidth = 32
                        .Width = 32
                        .MaxInputLength = 2
                        .HeaderText = "Index"

                    Case 14
                        .Name = "ColumnFreq"
                        .MinimumWidth = 43
                        .Width = 43
                        .MaxInputLength = 5
                        .HeaderText = "Freq."

                    Case 15
                        .Name = "ColumnName"
                        ' Name fills the width left over by the fixed-width columns, down to
                        ' colNameMinWidth.
                        .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .MinimumWidth = colNameMinWidth
                        .MaxInputLength = colNameMaxInputLength
                        .HeaderText = "Name"

                    Case Else
                        ' Indexes 6 to 13 become ColumnKey1 to ColumnKey8 (6 - 5 = 1). Their
                        ' headers stay blank because one merged header is painted over them.
                        .Name = "ColumnKey" & .Index - 5
                        .DefaultCellStyle.ForeColor = Color.Red
                        .DefaultCellStyle.SelectionForeColor = Color.Red
                        .MaxInputLength = 2
                        .MinimumWidth = 24
                        .Width = 24
                        .HeaderText = ""

                End Select
            End With

        Next

    End Sub

    Private Sub PaintColumnHeader _
    (ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal rec As Rectangle, _
    ByVal colorTop As Color, ByVal colorBottom As Color)

        ' Both points share the same X, so the gradient runs straight from top to bottom.
        Dim startPoint As Point = New Point(rec.X + 50, rec.Y + 1)
        Dim endPoint As Point = New Point(rec.X + 50, rec.Y + rec.Height - 1)

        Dim gradientBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush _
                                                  (startPoint, endPoint, _
                                                     colorTop, _
                                                     colorBottom)

        e.Graphics.FillRectangle(gradientBrush, rec)
        gradientBrush.Dispose()

        ' Background and border parts are left out because the gradient and the border are drawn
        ' here.
        Dim paintParts As DataGridViewPaintParts = DataGridViewPaintParts.ContentBackground Or _
                   DataGridViewPaintParts.ContentForeground Or _
                   DataGridViewPaintParts.ErrorIcon Or _
                   DataGridViewPaintParts.Focus Or _
                   DataGridViewPaintParts.SelectionBackground

        e.Paint(rec, paintParts)

        ' # Draw Borders
        Dim borderPen As New Pen(GridColor)
        ' Shifted one pixel left so the frame meets the neighbouring header's edge, and one pixel
        ' shorter so the bottom line stays inside the cell.
        Dim rectBorder As New Rectangle(rec.X - 1, rec.Y, rec.Width, rec.Height - 1)

        e.Graphics.DrawRectangle(borderPen, rectBorder)
        borderPen.Dispose()

        ' # Writting 
        If e.ColumnIndex = ColumnKey1.Index Then PaintText(e, rec, "KeyData")


        e.Handled = True

    End Sub


    Private Sub PaintText _
    (ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal rec As Rectangle, ByVal headerText As String)

        ' Aligns the text like the header default style; any other alignment keeps the
        ' StringFormat defaults. Using disposes both GDI objects.
        Using strForm As New StringFormat, textBrush As New SolidBrush(ColumnHeadersDefaultCellStyle.ForeColor)

            With strForm
                Select Case ColumnHeadersDefaultCellStyle.Alignment
                    Case DataGridViewContentAlignment.MiddleCenter
                        .Alignment = StringAlignment.Center
                        .LineAlignment = StringAlignment.Center
                    Case DataGridViewContentAlignment.MiddleLeft
                        .Alignment = StringAlignment.Near
                        .LineAlignment = StringAlignment.Center
                    Case DataGridViewContentAlignment.MiddleRight
                        .Alignment = StringAlignment.Far
                        .LineAlignment = StringAlignment.Center
                End Select
            End With
            e.Graphics.DrawString _
                    (headerText, ColumnHeadersDefaultCellStyle.Font, _
                     textBrush, rec, strForm)

        End Using

    End Sub


    Private Sub MemberSelectedRows(ByVal rIndex As Integer, ByRef selRows As List(Of DataGridViewRow))

        ' # Code for consideration of mouse and shift key actions and motion
        ' # selected motion range by cursor 
        ' # ( Uses only during shift keys and mouse clicks)


        Dim keyData As New KeyEventArgs(ModifierKeys) 'for use of shift key
        ' Called from OnCellMouseDown with shiftSelRows itself as selRows, so the Contains test
        ' keeps a row from being added twice. With Shift held, every selected row outside the
        ' clicked row's range is collected, and SetCurrentCellAddressCore selects their ranges
        ' again after the click.
        If keyData.Shift Then
            For Each sRow As DataGridViewRow In SelectedRows
                If Not Rows(rIndex).Tag = sRow.Tag AndAlso Not shiftSelRows.Contains(sRow) _
                                Then selRows.Add(sRow)
            Next
        End If

    End Sub


    ' # Functions for realization keyboard motions 
    ' # Index of range pointing the row index
    Private Sub FindRight(ByVal rng As Range, ByRef cIndex As Integer, ByRef rIndex As Integer)


        ' The cell wraps to ColumnKey1 of the next row only from a row before the range's last
        ' one; on the last row the target is left as it is.
        If rIndex <> rng.LastRowIndex Then
            rIndex += 1
            cIndex = ColumnKey1.Index
        End If

    End Sub 'FindRight

    Private Sub FindLeft(ByVal rng As Range, ByRef cIndex As Integer, ByRef rIndex As Integer)

        ' The cell wraps to ColumnKey8 of the row above only from a row after the range's first
        ' one.
        If rIndex <> rng.FirstRowIndex Then
            rIndex -= 1
            cIndex = ColumnKey8.Index
        End If

    End Sub 'FindLeft
    ' # Setting view of visualizing range
    Private Sub CurrentRangeDisplay(ByVal rang As Range)

        ' If the range ends below the view, the view scrolls down by the difference: with rows
        ' 0-19 displayed and a range on rows 18-21, it scrolls by 2. If the range starts above the
        ' view, its first row goes to the top, so for a range taller than the view the first row
        ' wins.
        If Rows.GetLastRow(DataGridViewElementStates.Displayed) < rang.LastRowIndex Then
            FirstDisplayedScrollingRowIndex += rang.LastRowIndex - Rows.GetLastRow(DataGridViewElementStates.Displayed)
        End If
        If Rows.GetFirstRow(DataGridViewElementStates.Displayed) > rang.FirstRowIndex Then
            FirstDisplayedScrollingRowIndex = rang.FirstRowIndex
        End If

    End Sub


    Private Sub InvalidateHeaderCells(ByVal colIndex As Integer)

        ' A key header cell triggers a repaint of all eight, because the merged header is painted
        ' from ColumnKey1 over the others. Row -1 is the header row.
        If IsMergeColumn(colIndex) Then
            For cIndex As Integer = ColumnKey1.Index To ColumnKey8.Index
                InvalidateCell(cIndex, -1)
            Next
        Else
            InvalidateCell(colIndex, -1)
        End If

    End Sub

    ' # Routine to repaint column header after mouse or key action
    Public Sub InvalidateHeader()

        ' Row -1 addresses each column's header cell.
        For Each column As DataGridViewColumn In Columns
            InvalidateCell(column.Index, -1)
        Next

    End Sub

    ' # Sorting rows with selecting by ranges comply with sort order
    '      cIndex - column index for sorting 
    Public Sub Sorting(ByVal cIndex As Integer)

        ' The rows stay where they are; only cell values and range memberships move. Each range is
        ' read into a strRange keyed by its sort string, all cells are cleared, and the snapshots
        ' are written back from the top in sorted order, rebuilding each Range's member list and
        ' the row Tags. Range objects and their indexes in ReadFile.ranges stay the same, so range
        ' numbers travel with their rows. ReadFile.filtering is set for the duration.
        If ReadFile.ranges.Count > 0 Then

            ReadFile.filtering = True

            Dim sortedValues As New SortedList(Of String, strRange)
            ' Index of the current range, and position of the current cell in its member list (-1
            ' for a cell outside the range, such as the number cell). Both are used at the end to
            ' put the current cell back on the same member.
            Dim currRangeInd As Integer = CInt(CurrentRow.Tag)
            Dim currColIndex As Integer = CurrentRange.IndexOf(CType(CurrentCell, newTextBoxCell))


            ' A copy is taken because rewriting the cells changes the selection, and with it
            ' selectedRanges.
            Dim selRngs(selectedRanges.Count - 1) As Range
            selectedRanges.CopyTo(selRngs)

            Dim i, j As Integer
            Dim rng As Range
            Dim str, myStr As String

            ' #  Forming of sorting for the first pass of rows
            For i = 0 To ReadFile.ranges.Count - 1

                rng = ReadFile.ranges(i)

                ' # Forming of the primary value of sorting by choosing of 
                ' # sort column
                str = CStr(Rows(rng.FirstRowIndex).Cells(0).Value)
                ' The range number is padded to three characters and appended after the sort
                ' column's value, so keys are unique (SortedList.Add throws on a duplicate) and
                ' ties keep number order. Example: provider 000A00 on range 12 gives the key
                ' 000A00012; sorting by the number column gives just 012.
                str = New String("0"c, ColumnNumber.MaxInputLength - str.Length) & str

                Select Case cIndex

                    Case 0
                        myStr = ""
                    ' The first five members of a range are its CA, ID, Provider, Type and Index
                    ' cells, in column order, and member 5 is its first key cell. Column c
                    ' therefore maps to member c - 1, and the merged key header (column 6) sorts
                    ' by the first key byte.
                    Case 1 To ColumnKey1.Index
                        myStr = CStr(rng(cIndex - 1).Value)
                    Case rng.CellName.ColumnIndex
                        myStr = CStr(rng.CellName.Value)
                    Case Else
                        ' Column 14, the frequency column, lands here.
                        myStr = CStr(rng.CellFreq.Value)
                End Select

                str = myStr & str

                ' # Creating structure for sorting
                Dim strR As strRange = Nothing
                ' Values and column indexes are kept in member order, so the rewrite below can
                ' rebuild the member list in the same order.
                ReDim strR.Value(rng.Count - 1)
                ReDim strR.ColIndex(rng.Count - 1)
                strR.RangeIndex = i
                strR.KeyString = rng.KeyString

                ' # Grouping rows of each range 
                For j = 0 To rng.Count - 1
                    strR.Value(j) = CStr(rng(j).Value)
                    strR.ColIndex(j) = rng(j).ColumnIndex
                Next


                ' # Pushing structure members in a collection of ranges
                sortedValues.Add(str, strR)


            Next


            ' # Clearing cells
            For Each row As DataGridViewRow In Rows
                For Each cell As newTextBoxCell In row.Cells
                    ' Every cell is cleared, including the number cells of non-first rows. Those
                    ' stay cleared, and RowFormating and FixSort read that as "not a range start".
                    cell.Value = Nothing
                Next
            Next


            Dim cell2 As newTextBoxCell 'new variables for preventing generation of event Validate
            'for every cells during output on grid '
            Dim strRng_Array(sortedValues.Count - 1) As strRange 'Ranges for output on grid
            '  after sorting
            sortedValues.Values.CopyTo(strRng_Array, 0)
            sortedValues = Nothing


            ' # Repeated pass of collection after sorting rows, output procedures
            ' # for every cells and realization of selection of ranges

            If sorted_Column = cIndex Then
                ' Sorting the same column again flips the order, while a new column keeps the
                ' current order. Example: ascending by Provider, then Provider again gives
                ' descending, and a following sort by Name stays descending.
                sort_Order = If(sort_Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            End If
            sorted_Column = cIndex

            If sort_Order = SortOrder.Descending Then
                ' Descending order is the ascending order reversed, ties included.
                Array.Reverse(strRng_Array)
            End If

            Dim rowIndex As Integer = 0
            Dim isBiss As Boolean = ReadKeys.currentCryption = My.Resources.BISS

            For Each sRng As strRange In strRng_Array

                ' # Clearing every range
                ReadFile.ranges(sRng.RangeIndex).Clear()

                ' The number shown stays the range's index plus one, and the first row's Tag
                ' points to it.
                Rows(rowIndex).Cells(0).Value = CStr(sRng.RangeIndex + 1)
                Rows(rowIndex).Tag = sRng.RangeIndex

                For colInd As Integer = 0 To sRng.ColIndex.Length - 1

                    cIndex = sRng.ColIndex(colInd)

                    ' Same column as before, on the row now being written.
                    cell2 = CType(Me.Item(cIndex, rowIndex), newTextBoxCell)
                    cell2.Value = sRng.Value(colInd)

                    ' # Return every cells in a collection of ranges 
                    ReadFile.ranges(sRng.RangeIndex).Add(cell2)

                    ' AndAlso binds before Or. The write moves to the next row after each
                    ' ColumnKey8 cell except the last row's, and after the Name cell. The test
                    ' colInd < Length - 3 picks out those ColumnKey8 members: a two-row range
                    ' without frequency has 22 members with ColumnKey8 at 12 and 20, and only 12 <
                    ' 19. A frequency member adds one, so the last ColumnKey8 still fails the
                    ' test.
                    If cIndex = ColumnKey8.Index AndAlso _
                     colInd < sRng.ColIndex.Length - 3 Or _
                     cIndex = ColumnName.Index Then
                        rowIndex += 1
                        ' After the final range, the row index passes the end, so no Tag is set.
                        If rowIndex < Rows.GetRowCount(DataGridViewElementStates.Visible) Then
                            Rows(rowIndex).Tag = sRng.RangeIndex
                        End If
                    End If

                Next
            Next
            strRng_Array = Nothing

            ' Scrolls to the current range's new first row and puts the current cell back on the
            ' same member, or on the number cell when it was outside the range.
            FirstDisplayedScrollingRowIndex = ReadFile.ranges(currRangeInd).Item(0).RowIndex

            If currColIndex = -1 Then
                CurrentCell = Me.Item(0, ReadFile.ranges(currRangeInd).FirstRowIndex)
            Else
                CurrentCell = ReadFile.ranges(currRangeInd).Item(currColIndex)
            End If

            ' Setting CurrentCell changed the selection, so it is cleared and the saved ranges are
            ' selected again.
            ClearSelection()

            'Restore cursor selection
            For Each rang As Range In selRngs
                rang.Selected = True
            Next
            selRngs = Nothing

            'Highlighting Rows
            RowFormating()
            ReadFile.filtering = False
        End If

    End Sub


    Public Sub CancelSort()

        ' With -1, the next Sorting call cannot toggle, so Sorting(0) gives ascending number
        ' order, which is the order of ReadFile.ranges.
        sorted_Column = -1
        sort_Order = SortOrder.Ascending
        Sorting(0)

    End Sub

    Public Sub FixSort()

        Dim rowsCount As Integer = Rows.GetRowCount(DataGridViewElementStates.Visible)

        ' Makes the order shown the stored order. Ranges are renumbered 1, 2, ... from the top,
        ' and ReadFile.ranges is replaced by a list in row order. Each KeyString is moved to the
        ' end of keyStrings in that same order, so the shown key strings end up last, in display
        ' order.
        If rowsCount > 0 Then
            ' The current order becomes ascending number order.
            sort_Order = SortOrder.Ascending
            sorted_Column = 0

            Dim myRanges As New List(Of Range)

            For indx As Integer = 0 To rowsCount - 1
                ' A non-empty number cell marks a range's first row. Its Tag still holds the old
                ' index here, because Tags are overwritten only after being read.
                If Not Item(0, indx).Value = Nothing Then
                    Dim rng As Range = ReadFile.ranges(CInt(Rows(indx).Tag))
                    myRanges.Add(rng)
                    Item(0, indx).Value = myRanges.Count
                    Dim keyStr As KeyString = rng.KeyString
                    ReadKeys.keyStrings.Remove(keyStr)
                    ReadKeys.keyStrings.Add(keyStr)
                End If
                ' Every row gets the new index of the range last met, so the following rows of a
                ' range share its first row's Tag.
                Rows(indx).Tag = myRanges.Count - 1
            Next
            ReadFile.ranges = myRanges

            frmMain.ChangeMenu()
        End If
    End Sub


    ' # Row color formatting, says on two different ranges, better visualization
    Public Sub RowFormating()

        Dim shaded As Boolean
        Dim rCount As Integer = Rows.GetRowCount(DataGridViewElementStates.Visible)

        If rCount > 0 Then
            Dim defColor As Color = DefaultCellStyle.BackColor
            Dim rowColor As Color = Color.FromArgb(246, 246, 253)
            For indx As Integer = 0 To rCount - 1
                ' shaded flips at each range's first row, the only rows with a number, so every
                ' row of a range has the same colour and neighbouring ranges alternate. Example:
                ' ranges of 2, 1 and 3 rows give rows 0-1 shaded, row 2 plain and rows 3-5 shaded.
                If Rows(indx).Cells(0).Value <> Nothing Then shaded = Not shaded
                Rows(indx).DefaultCellStyle.BackColor = If(shaded, rowColor, defColor)
            Next
        End If

    End Sub


    Public Sub Write()


        ' Rebuilds the whole grid from ReadKeys.keyStrings, showing only key strings of the
        ' current cryption. Runs only when the main form instance exists.
        If frmMain IsNot Nothing Then
            With Me

                ReadFile.filtering = True
                ReadFile.ranges.Clear()
                selectedRanges.Clear()

                .Rows.Clear()

                ' A freshly written grid is in number order.
                sorted_Column = 0
                sort_Order = SortOrder.Ascending

                For indx As Integer = 0 To ReadKeys.keyStrings.Count - 1

                    ' Each range is appended after the last visible row; GetLastRow gives -1 on an
                    ' empty grid, so the first range goes to row 0. Each takes the next range
                    ' index, which need not match its position in keyStrings. fullWrite skips the
                    ' per-range selection update and shading, which are done once below.
                    If ReadKeys.keyStrings.Item(indx).Cryption = ReadKeys.currentCryption Then _
                    AddInsertRange(indx, .Rows.GetLastRow(DataGridViewElementStates.Visible) + 1, ReadFile.ranges.Count, True, True)
                Next

                ' Runs the SelectionChanged handler once so selectedRanges and listeners match the
                ' new grid.
                OnSelectionChanged(EventArgs.Empty)
                .RowFormating()
                .Visible = True
                .Focus()
                ReadFile.filtering = False
            End With

        End If

    End Sub


    Public Sub AddInsertKeyStringAndRange(ByVal add As Boolean, ByRef rangeIndex As Integer, _
    ByVal keyStr As KeyString)

        Dim keyIndex As Integer

        ' Appending puts the KeyString at the end of keyStrings and the range after the last row;
        ' rangeIndex returns the new range's index.
        If add Then
            rangeIndex = ReadFile.ranges.Count
            keyIndex = ReadKeys.keyStrings.Count
            ReadKeys.keyStrings.Add(keyStr)
            AddInsertRange(keyIndex, Rows.GetRowCount(DataGridViewElementStates.Visible), _
                           rangeIndex, True, False)
        Else
            ' Inserting puts the KeyString just before the current range's KeyString, and the new
            ' range at the current range's index and first row. This pushes that range and all
            ' ranges after it down by one, and needs a current row.
            With CurrentRange()
                rangeIndex = .Index
                keyIndex = ReadKeys.keyStrings.IndexOf(.KeyString)
                ReadKeys.keyStrings.Insert(keyIndex, keyStr)
                AddInsertRange(keyIndex, .FirstRowIndex, rangeIndex, False, False)
            End With
        End If

    End Sub


    ' #   Adding new range in datagrid from file (file from KeyString)
    Public Sub AddInsertRange(ByVal keyIndex As Integer, ByVal rIndex As Integer, _
    ByVal rangeIndex As Integer, ByVal addRows As Boolean, ByVal fullWrite As Boolean)

        Dim curKeystr As KeyString = ReadKeys.keyStrings(keyIndex)
        ' Eight key bytes per row, so a KeyLength of 16 gives 2 rows.
        Dim rowsCount As Integer = CInt(curKeystr.KeyLength / 8)
        Dim lRowIndex As Integer
        Dim rowIndex As Integer = rIndex
        lRowIndex = rowIndex + rowsCount - 1
        Dim newRng As New Range
        Dim cell As newTextBoxCell
        Dim cellR As newTextBoxCell

        If addRows Then
            ' Add appends rows at the end, which callers pair with rangeIndex equal to
            ' ReadFile.ranges.Count. Insert opens rows at rIndex for a range inserted at
            ' rangeIndex.
            Rows.Add(rowsCount)
        Else
            Rows.Insert(rIndex, rowsCount)
        End If


        ' Builds the member list in a fixed order: CA, ID, Provider, Type and Index from the first
        ' row, then the eight key cells of each row. The last row adds the frequency cell (only
        ' for the BISS cryption) and then the Name cell. Sorting and ChangeKeyString rely on this
        ' order.
        For index As Integer = rowIndex To lRowIndex

            For Each cell In Rows(index).Cells

                Select Case cell.ColumnIndex

                    Case ColumnNumber.Index

                        ' Only the first row shows the range number, which is the index plus one.
                        If index = rowIndex Then cell.Value = (rangeIndex + 1).ToString

                    Case ColumnNumber.Index + 1 To ColumnKey1.Index - 1
                        If index = rowIndex Then newRng.Add(cell)


                    Case ColumnKey1.Index To ColumnKey8.Index
                        newRng.Add(cell)

                    Case ColumnFreq.Index

                        If index = lRowIndex AndAlso _
                           ReadKeys.currentCryption = My.Resources.BISS Then newRng.Add(cell)

                    Case Else
                        If index = lRowIndex Then newRng.Add(cell)
                End Select
            Next
            ' Every row of the range points to it by Tag.
            Rows(index).Tag = rangeIndex
        Next


        With newRng
            .CellCA.Value = curKeystr.CA
            .CellID.Value = curKeystr.ID
            .CellProvider.Value = curKeystr.ProviderIdent
            .CellType.Value = ReadKeys.FindType(curKeystr.Type)
            .CellIndex.Value = curKeystr.Index

            .CellName.Value = curKeystr.ProviderName
            .KeyString = curKeystr

            ' The frequency cell exists only when it was added above.
            If Not .CellFreq Is Nothing Then
                .CellFreq.Value = curKeystr.Frequency
            End If

            For index As Integer = 0 To curKeystr.KeyLength - 1
                ' Key bytes start at member 5. Byte i takes characters 2i+1 and 2i+2 of the hex
                ' key, so byte 3 reads characters 7-8 into member 8.
                .Item(index + 5).Value = Mid(curKeystr.Key, index * 2 + 1, 2)
            Next
        End With


        ' #  Writting to collation list
        If addRows Then
            ReadFile.ranges.Add(newRng)
        Else
            ' After the insert, each later range's number and row Tags go up by one, so the range
            ' that was number 3 becomes number 4.
            ReadFile.ranges.Insert(rangeIndex, newRng)
            For i2 As Integer = rangeIndex + 1 To ReadFile.ranges.Count - 1
                newRng = ReadFile.ranges(i2)
                cellR = DirectCast(Rows(newRng.FirstRowIndex).Cells(0), newTextBoxCell)
                cellR.Value = CStr(CInt(cellR.Value) + 1)
                For index As Integer = newRng.FirstRowIndex To newRng.LastRowIndex
                    Rows(index).Tag += 1
                Next
            Next
        End If


        ' During a full rebuild, Write does this once at the end instead.
        If Not fullWrite Then
            OnSelectionChanged(EventArgs.Empty)
            ' # Row highlights after output
            RowFormating()
        End If

    End Sub


    Public Sub AddInsertKeyStringsAndRanges(ByVal myKeyStrings As List(Of KeyString))

        ' add chooses appending over inserting at the current range. cancel True means the new
        ' ranges are selected at the end, and answer becomes No when the dialog is cancelled.
        Dim add As Boolean = True
        Dim cancel As Boolean = True
        Dim answer As DialogResult = DialogResult.Yes

        ' The question is asked only when the grid already has rows. An empty grid just gets the
        ' new ranges appended and unselected.
        If Rows.GetRowCount(DataGridViewElementStates.Visible) Then

            With frmPasteKeyString
                ' The preselected choice depends on whether ReadFile.myStream is set.
                If ReadFile.myStream Is Nothing Then
                    .radioButReplaceSelection.Checked = True
                Else
                    .radioButReplaceAll.Checked = True
                End If
                .ShowDialog()
                If .DialogResult = DialogResult.OK Then

                    If .radioButReplaceSelection.Checked Then
                        With Me
                            ' New ranges are appended when the current range was the last one
                            ' before the removal, and otherwise inserted where the current range
                            ' now is. An emptied grid always appends, in number order.
                            add = .CurrentRange.Index = .Rows(.Rows.GetLastRow(DataGridViewElementStates.Visible)).Tag
                            RemoveSelectedRanges()
                            If .Rows.GetRowCount(DataGridViewElementStates.Visible) = 0 Then
                                sorted_Column = 0
                                sort_Order = SortOrder.Ascending
                                add = True
                            End If
                        End With

                    ElseIf .radioButReplaceAll.Checked Then
                        cancel = False
                        ' Replace all removes every shown range, and the new ranges are not
                        ' selected.
                        RemoveAllRanges()
                        sorted_Column = 0
                        sort_Order = SortOrder.Ascending
                    ElseIf .radioButInsert.Checked Then
                        ' The new ranges are inserted before the current range.
                        add = False
                    End If

                Else
                    ' Cancelling the dialog adds nothing.
                    answer = DialogResult.No
                End If
                .Dispose()

            End With

        Else : cancel = False

        End If

        If answer = DialogResult.Yes Then
            With Me
                Dim rangesNumbers As New List(Of Integer)
                Dim rangeIndex As Integer = 0
                For Each keyStr As KeyString In myKeyStrings
                    ' Each call sets rangeIndex to the new range's index, which is collected for
                    ' the selection below.
                    AddInsertKeyStringAndRange(add, rangeIndex, keyStr)
                    rangesNumbers.Add(rangeIndex)
                Next
                ' The current cell moves to the last row of the range handled last, keeping its
                ' column.
                .CurrentCell = .Rows(ReadFile.ranges(rangeIndex).LastRowIndex).Cells(.CurrentCellAddress.X)
                If cancel = True Then
                    'Selecting of new added ranges
                    For Each rangeIndex In rangesNumbers
                        ReadFile.ranges(rangeIndex).Selected = True
                    Next
                End If
            End With
        End If

    End Sub


    ' # Deleting selected cells from grid

    Public Sub Delete(ByVal cut As Boolean)

        Dim selStart As Integer
        Dim selLength As Integer

        ' In the editor, deletes the selected text or, with no selection, the character after the
        ' caret. "ABCD" with the caret at 1 becomes "ACD", and with "BC" selected it becomes "AD".
        If CurrentCell.IsInEditMode Then
            selStart = myControl.SelectionStart
            selLength = myControl.SelectionLength
            myControl.Text = Mid(myControl.Text, 1, selStart) & Mid(myControl.Text, selStart + selLength + IIf(selLength = 0, 2, 1))
            myControl.SelectionStart = selStart
        Else
            ' A cut skips the confirmation; any answer but Yes stops a delete.
            If Not cut Then
                If Not MyMsgBox.Show(My.Resources.Delete_Rows, My.Resources.RowsDeleting, _
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = DialogResult.Yes Then Return
            End If

            ' When all ranges are selected, everything is cleared in one step.
            If selectedRanges.Count = ReadFile.ranges.Count Then
                RemoveAllRanges()
            Else
                RemoveSelectedRanges()
            End If

        End If

    End Sub


    Public Sub RemoveAllRanges()

        ' Only key strings shown in the grid are removed from keyStrings; those of other cryptions
        ' stay.
        For Each rng As Range In ReadFile.ranges
            ReadKeys.keyStrings.Remove(rng.KeyString)
        Next
        selectedRanges.Clear()
        ReadFile.ranges.Clear()
        Rows.Clear()
        RaiseEvent SelectedRangesChanged()

    End Sub


    Public Sub RemoveSelectedRanges()

        ' Detached so that removing rows does not run the selection sync while the lists are half
        ' updated.
        RemoveHandler SelectionChanged, AddressOf newDataGridView_SelectionChanged

        ' # Deleting highlighted strings from selected cells in the grid
        While selectedRanges.Count

            ' Works from the end of selectedRanges, one range per pass, until the list is empty.
            Dim rng As Range = selectedRanges(selectedRanges.Count - 1)
            Dim rowIndex, indx, toIndex As Integer
            ' # Renumbering
            For index2 As Integer = rng.Index + 1 To ReadFile.ranges.Count - 1
                With ReadFile.ranges(index2)
                    For i2 As Integer = .FirstRowIndex To .LastRowIndex
                        Rows(i2).Tag -= 1
                        If i2 = .FirstRowIndex Then Item(0, i2).Value = CStr(Rows(i2).Tag + 1)
                    Next
                End With
            Next


            ' # Deletion of keystrings
            ReadKeys.keyStrings.Remove(rng.KeyString)
            'Deleting of ranges
            selectedRanges.Remove(rng)
            ReadFile.ranges.Remove(rng)
            'Deleting rows
            toIndex = rng.RowCount
            rowIndex = rng.FirstRowIndex

            For indx = 1 To toIndex
                ' RemoveAt is called on the same index RowCount times, since each removal moves
                ' the next row up into that index.
                Rows.RemoveAt(rowIndex)
            Next

        End While


        ' Reattached before OnSelectionChanged, so the sync below runs.
        AddHandler SelectionChanged, AddressOf newDataGridView_SelectionChanged

        'setting the current cell (Mono leaves CurrentCellAddress where it was when rows above it go)
        SetCurrentCellAddressCore(CurrentCellAddress.X, If(CurrentRow Is Nothing, -1, CurrentRow.Index), True, False, False)

        ' # Calling the event
        OnSelectionChanged(EventArgs.Empty)
        RowFormating()

    End Sub


    ' # Copy strings of ranges or cells values from grid to clipboard
    Public Sub Copy()

        Dim str As String = Nothing

        With Me

            ' While editing, the editor's text is copied; otherwise the selected ranges are copied
            ' in selection order, in RangesText layout. With no text, the clipboard is left alone.
            If .CurrentCell.IsInEditMode Then

                str = .EditingControl.Text

            Else
                str = RangesText(selectedRanges)
            End If
        End With

        If str <> Nothing Then CopyTextToClipboard(str)

    End Sub


    ''' <summary>
    ''' The entries of the given ranges in the text layout that PasteRanges reads.
    ''' </summary>
    Public Function RangesText(ByVal textRanges As List(Of Range)) As String

        Dim str As String = Nothing
        Dim key As KeyString
        Dim i As Integer

        For Each rng As Range In textRanges

            key = rng.KeyString

            ' Entries are separated by a blank line.
            If str <> Nothing Then str &= vbCrLf & vbCrLf

            ' The first line starts with a 20-character prefix: cryption symbol, space, CA and ID,
            ' space, provider, space, type code, space, index, space. Then come the first 16 key
            ' characters, a space, the frequency and a space for BISS, the name and ";".
            ' PasteRanges reads the fields back at these positions.
            str += ReadKeys.FindCryptSymbol(ReadKeys.currentCryption) & " " & key.CA & key.ID & " " & _
                  key.ProviderIdent & " " & key.Type & " " & key.Index & " " & Mid(key.Key, 1, 16) & " " & _
            If(ReadKeys.currentCryption = My.Resources.BISS, key.Frequency & " ", Nothing) & _
            key.ProviderName & ";"

            For i = 1 To rng.RowCount - 1
                ' Each further row of the range adds a line of 20 spaces and the next 16 key
                ' characters, aligned under the first ones.
                str += vbCrLf & Space(20) & Mid(key.Key, 16 * i + 1, 16)
            Next

        Next

        Return str

    End Function


    ' # Copy of cryptokeys in current Range to clipboard
    Public Sub CopyKeys()

        Dim str As String = Nothing

        For Each cell As DataGridViewCell In CurrentRange()
            ' Joins the key cells in member order, which gives the whole key as hex.
            If cell.ColumnIndex >= ColumnKey1.Index AndAlso cell.ColumnIndex <= ColumnKey8.Index Then str += cell.Value
        Next

        CopyTextToClipboard(str)

    End Sub


    ' # Copy to clipboard 
    Private Sub CopyTextToClipboard(ByVal str As String)

        ' Any exception from the clipboard call is shown in a message box instead of being passed
        ' on.
        Try : My.Computer.Clipboard.SetText(str)
        Catch err As Exception
            MyMsgBox.Show(err.Message, My.Resources.ErrorCopy, _
                          MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ' # Pasting from clipboard to edit control
    Public Sub PasteInControl(ByVal myStr As String, ByRef myError As Byte)

        ' The text is cut to the editor's MaxLength. One character not allowed in the column
        ' rejects the whole paste with myError 1 and leaves the editor as it was. On success
        ' myError is not touched, so the caller sets its start value.
        myStr = Mid(myStr, 1, myControl.MaxLength)
        Dim colInd As Integer = CurrentCell.OwningColumn.Index

        For Each ch As Char In myStr
            If Not IsGoodChar(ch, colInd) Then
                myError = 1 : Exit Sub
            End If
        Next
        myControl.Text = myStr

    End Sub


    ' # Possibility to insert ready bytes of key from clipboard to cells
    Public Sub PasteKey(ByVal str As String, ByRef myError As Byte)

        ' Error codes: 0 ok, 1 unreadable, 3 hex of the wrong length for the current range's key.
        ' The text is either bare hex for the key or an entry copied in RangesText layout.
        myError = 1
        Dim rng As Range = CurrentRange()
        ' Removes spaces and line breaks, so a copied entry becomes one run of characters: symbol
        ' at 1, CA and ID at 2-5, provider at 6-11, type at 12-13 and index at 14-15, followed by
        ' the first 16 key characters.
        ClearString(str)

        If str.Length >= 16 Then

            Dim keyLength As Integer = rng.KeyString.KeyLength

            If IsHexString(str) Then ' if paste only key without descrition of key

                myError = If(str.Length = keyLength * 2, 0, 3)

            Else

                ' The type code at 12-13 gives the key length of the pasted entry; 0 means
                ' unknown.
                Dim newKeyLength As Integer = ReadKeys.FindLength(Mid(str, 12, 2))

                If newKeyLength Then
                    ' 16 = 15 header characters + ";". A name of up to colNameMaxInputLength
                    ' characters, after the 5-digit frequency of a BISS text, may follow the
                    ' first 16 key characters.
                    Dim len As Integer = newKeyLength * 2 + 16

                    If str.Length >= len AndAlso _
                       str.Length <= len + colNameMaxInputLength + _
                       If(ReadKeys.FindCryptionWithChar(Mid(str, 1, 1)) = My.Resources.BISS, ColumnFreq.MaxInputLength, 0) Then

                        ' The first 16 key characters sit at 16-31. The rest follow the ";" that
                        ' ends the frequency and name, at 33 plus their combined length. Example:
                        ' a 16-byte key with the name ABC gives 51 characters and len 48, so the
                        ' rest starts at 36.
                        str = Mid(str, 16, 16) & _
                            Mid(str, 33 + str.Length - len, newKeyLength * 2 - 16)

                        If IsHexString(str) Then myError = If(str.Length = keyLength * 2, 0, 3)

                    End If

                End If
            End If
        End If

        If myError = 0 Then

            ' Writes each byte into members 5 onward and updates the KeyString cell by cell.
            For indx As Integer = 1 To CInt(str.Length / 2)

                Dim cell As newTextBoxCell = rng(indx + 4)
                cell.Value = Mid(str, indx * 2 - 1, 2)
                ChangeKeyString(cell)

            Next
        End If

    End Sub


    ' # Clearing buffer from spaces and control characters
    Private Sub ClearString(ByRef str As String)

        Dim newStr As String = ""

        For Each ch As Char In str
            ' Keeps every character that is neither white space nor a control character.
            If Not [Char].IsWhiteSpace(ch) AndAlso _
                  Not [Char].IsControl(ch) Then
                newStr += ch
            End If
        Next
        str = newStr

    End Sub


    ' # Deleting cryptokeys in selected range ( or list )
    Public Sub DeleteKeys()

        If MyMsgBox.Show(My.Resources.Delete_Keys, _
                   My.Resources.KeysDeleting, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Every key cell of each selected row is set to 00 and written through to its
            ' KeyString.
            For Each row As DataGridViewRow In SelectedRows
                For Each cell As DataGridViewCell In row.Cells
                    If cell.ColumnIndex >= ColumnKey1.Index AndAlso cell.ColumnIndex <= ColumnKey8.Index Then
                        cell.Value = "00"
                        ChangeKeyString(cell)
                    End If
                Next

            Next
        End If

    End Sub


    Public Sub PasteRanges(ByVal str As String, ByRef myError As Byte, _
                            ByRef myCryption As String)


        Dim myKeyStrings As New List(Of KeyString)
        Dim len, semicolon, keyLength As Integer
        Dim nameField, entryText As String
        Dim ident, key As String
        Dim ch As Char
        Dim bt As Byte
        Dim myKeyStr As KeyString
        Dim entryEnd As Integer

        ' Each pass parses one entry from the front of str, in the layout RangesText writes, and
        ' collects a KeyString for it. myCryption returns the cryption found, so on error 2 the
        ' caller learns which cryption the text holds.
        Do

            myError = 1

            ' The name begins at column 38, so shorter text cannot hold an entry.
            If str.Length >= 38 Then

                ' Both the symbol at column 1 and the CA at columns 3-4 must name the cryption
                ' currently shown.
                myCryption = ReadKeys.FindCryptionWithChar(Mid(str, 1, 1))

                If myCryption <> ReadKeys.Unknown Then

                    If myCryption <> ReadKeys.currentCryption Then

                        myError = 2

                    Else

                        myCryption = ReadKeys.FindCryption(Mid(str, 3, 2))

                        If myCryption <> ReadKeys.Unknown Then

                            If myCryption <> ReadKeys.currentCryption Then

                                myError = 2

                            Else

                                ' The type code at columns 15-16 gives the key length; 0 means
                                ' unknown.
                                keyLength = ReadKeys.FindLength(Mid(str, 15, 2))

                                If keyLength Then

                                    ' #####  Length of key string ######
                                    len = keyLength * 2 + _
                                           ((keyLength \ 8) - 1) * 22 + 22
                                    If ReadKeys.currentCryption = My.Resources.BISS Then len += ColumnFreq.MaxInputLength + 1
                                    ' This is the minimum text length for one entry in the Copy
                                    ' format. The first line holds a 20-character prefix, 16 hex
                                    ' characters, a space and ";", and in BISS the 5-digit
                                    ' frequency and a space. Each further row adds CRLF, 20
                                    ' spaces and 16 hex characters, which is 38 characters.
                                    ' Example: a 16-byte key gives 32 + 22 + 22 = 76.
                                    If str.Length >= len Then


                                        ' ##### Length of key + description ######
                                        semicolon = InStr(str, ";")

                                        ' semicolon is the position of the first ";", which closes the
                                        ' first line. The name sits between column 38 and that
                                        ' ";". For example, a ";" at 45 gives a name of 45 - 38 =
                                        ' 7 characters. A ";" before column 38 leaves the entry
                                        ' unreadable.
                                        If semicolon >= 38 Then
                                            ' ## Shift to check of KeyString ##
                                            entryEnd = If(str.Length > len + colNameMaxInputLength, InStr(str, vbCrLf & vbCrLf), str.Length + 1)
                                            ' If the text is longer than one entry plus a full
                                            ' name, the entry ends at the first blank line.
                                            ' Otherwise the whole rest of the text is taken. Mid
                                            ' up to entryEnd + 3 includes the four CRLF characters, so
                                            ' str then starts at the next entry.
                                            If entryEnd Then

                                                ' ## Check of KeyString ##
                                                entryText = Mid(str, 1, entryEnd + 3)
                                                ' What remains after this entry is kept for the next
                                                ' pass.
                                                str = Mid(str, entryText.Length + 1)
                                                nameField = Mid(entryText, 38, semicolon - 16 - 22)
                                                ' ## Removing of unnecessary characters ##

                                                nameField = ClearedName(nameField)
                                                ' A BISS name field must start with a five-digit
                                                ' frequency.
                                                If ReadKeys.currentCryption = My.Resources.BISS Then
                                                    If Strings.Len(nameField) < 5 Then Exit Do
                                                    If Not IsNumeric(Mid(nameField, 1, 5)) Then Exit Do
                                                End If

                                                ' Joins columns 3-37, which hold the fields and the
                                                ' first key characters, with the text after the ";".
                                                ' Only hex digits are then kept, which drops spaces,
                                                ' line breaks and the ";". The result is CA and ID
                                                ' (4), provider (6), type (2), index (2) and the
                                                ' key: 46 characters for a 16-byte key.
                                                entryText = Mid(entryText, 3, 35) & Mid(entryText, 38 + semicolon - 16 - 22)

                                                key = Nothing

                                                For Each ch In entryText
                                                    If Byte.TryParse(CStr(ch), Globalization.NumberStyles.HexNumber, Nothing, bt) Then key += ch
                                                Next
                                                entryText = key
                                                key = Nothing

                                                If entryText.Length = keyLength * 2 + 14 Then
                                                    ' The type code at 11-12 must be a possible key type
                                                    ' for the cryption.
                                                    ident = Mid(entryText, 11, 2)
                                                    'if possible key
                                                    If ReadKeys.possibleKey(myCryption, Convert.ToByte(ident, 16)) Then
                                                        myError = 0
                                                        myKeyStr = New KeyString

                                                        With myKeyStr
                                                            .Cryption = ReadKeys.currentCryption
                                                            .KeyLength = keyLength
                                                            .CA = Mid(entryText, 1, 2)
                                                            .ID = Mid(entryText, 3, 2)
                                                            .ProviderIdent = Mid(entryText, 5, 6)
                                                            .Type = ident
                                                            .Index = Mid(entryText, 13, 2)
                                                            .Key = Mid(entryText, 15, keyLength * 2)
                                                            .ProviderName = nameField
                                                            ' For BISS, the frequency is the first five name
                                                            ' characters, and the name proper starts at 7, after
                                                            ' the space.
                                                            If .Cryption = My.Resources.BISS Then ' BISS needs in an additional processing !
                                                                .Frequency = Mid(nameField, 1, 5)
                                                                .ProviderName = Mid(nameField, 7)
                                                            End If
                                                        End With
                                                        myKeyStrings.Add(myKeyStr)
                                                    End If
                                                End If

                                            End If
                                        End If
                                    End If


                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' One bad entry stops the whole paste and leaves myError non-zero, so nothing is added
            ' at all. Codes: 0 = ok, 1 = unreadable, 2 = a different cryption from the one shown.
            If str = Nothing Or myError <> 0 Then Exit Do

        Loop

        ' Nothing is added unless every entry was read.
        If myError = 0 Then AddInsertKeyStringsAndRanges(myKeyStrings)

    End Sub


    Private Sub ChangeKeyString(ByVal cell As newTextBoxCell)

        Dim cellValue As String = CStr(cell.Value)
        Dim rIndex As Integer = CInt(Rows(cell.RowIndex).Tag)
        ' Position of the cell in its range's member list.
        Dim indx As Integer = ReadFile.ranges(rIndex).IndexOf(cell)


        With ReadFile.ranges(rIndex).KeyString
            Select Case cell.ColumnIndex

                Case ColumnCA.Index
                    .CA = cellValue
                    ' Changing CA also changes the cryption derived from it.
                    .Cryption = ReadKeys.FindCryption(.CA)
                Case ColumnID.Index
                    .ID = cellValue
                Case ColumnProv.Index
                    .ProviderIdent = cellValue
                Case ColumnType.Index
                    ' The Type cell shows a name, and FindKeyIdent turns it back into the code.
                    .Type = ReadKeys.FindKeyIdent(cellValue)
                Case ColumnIndex.Index
                    .Index = cellValue
                Case ColumnFreq.Index
                    .Frequency = cellValue
                Case ColumnName.Index
                    .ProviderName = cellValue
                Case Else

                    ' Key members start at 5, so member m holds characters 2m-9 and 2m-8: member 5
                    ' gives 1-2, and member 8 gives 7-8. The Mid statement overwrites those two
                    ' characters in place.
                    Mid(.Key, indx * 2 - 9, 2) = cellValue

            End Select
        End With
    End Sub


    ' # Finding index of selected strings by mouse during movement
    Private Function MyRowIndex(ByVal rng As Range, ByVal cIndex As Integer, ByVal rIndex As Integer) As Integer

        ' Fields left of the keys live on a range's first row and those right of them on its last
        ' row; inside the key block, any row of the range fits.
        If cIndex < ColumnKey1.Index Then
            MyRowIndex = rng.FirstRowIndex
        ElseIf cIndex > ColumnKey8.Index Then
            MyRowIndex = rng.LastRowIndex
        Else
            MyRowIndex = rIndex
        End If

    End Function


    Private Function NearestRowIndex(ByVal rowIndex As Integer) As Integer

        'Code for searching nearest row to motion cursor
        Dim rng As Range = ReadFile.ranges(CInt(Rows(rowIndex).Tag))
        Dim nextRowIndex As Integer = Rows.GetNextRow(rowIndex, _
                         DataGridViewElementStates.Selected)
        Dim prevRowIndex As Integer = Rows.GetPreviousRow(rowIndex, _
                                 DataGridViewElementStates.Selected)

        ' Returns the nearest selected row above or below rowIndex, taking the row below on a tie,
        ' or -1 when no other row is selected.
        If nextRowIndex < 0 Then
            Return prevRowIndex
        ElseIf prevRowIndex < 0 Then
            Return nextRowIndex
        Else
            Return If(Math.Abs(prevRowIndex - rowIndex) < Math.Abs(nextRowIndex - rowIndex), prevRowIndex, nextRowIndex)
        End If

    End Function


    Public Function CurrentRange() As Range

        ' The range of the current row, found through its Tag, or Nothing without a current row.
        If CurrentRow Is Nothing Then
            Return Nothing
        Else : Return ReadFile.ranges(CInt(CurrentRow.Tag))
        End If

    End Function


    Private Function HeaderColumnIndex(ByVal colIndex As Integer) As Integer

        ' # For transmission of motion header
        Return If(IsMergeColumn(colIndex), ColumnKey1.Index, colIndex)

    End Function


    Private Function IsMergeColumn(ByVal colIndex As Integer) As Boolean

        ' # For transmission of motion header

        Return colIndex >= ColumnKey1.Index AndAlso _
               colIndex <= ColumnKey8.Index

    End Function

    ' # Processing only possible keys
    Private Function IsPossibleKey(ByRef key As Keys) As Boolean


        ' Starts as False, so only the cases below allow a key.
        IsPossibleKey = False
        Dim ncol As Integer = CurrentCellAddress.X

        Select Case key

            ' Digits are allowed in every column.
            Case Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9

                IsPossibleKey = True

            Case Keys.A To Keys.F


                ' Hex letters are allowed everywhere but the frequency column, which takes digits
                ' only.
                If ncol <> ColumnFreq.Index Then IsPossibleKey = True

            Case Keys.Return, Keys.Escape, Keys.Back, _
                 Keys.Delete, Keys.Tab

                IsPossibleKey = True

            Case Else

                ' Name also takes letters, space, OEM punctuation, the numeric-pad operator keys
                ' and Apps. Type takes any key, and other columns take nothing more.
                If ncol = ColumnName.Index Then
                    Select Case key

                        Case Keys.A To Keys.Z, Keys.Space ' Caps Lock = on 

                            IsPossibleKey = True

                        Case Keys.Oem1 To Keys.Oem102, Keys.Multiply To Keys.Divide, Keys.Apps ' symbols of other languages

                            IsPossibleKey = True

                    End Select
                ElseIf ncol = ColumnType.Index Then

                    IsPossibleKey = True

                End If

        End Select


    End Function


    ' # Check processable keys
    Public Function IsGoodChar(ByVal myChar As Char, ByVal colIndex As Integer) As Boolean

        IsGoodChar = False


        Dim bt As Byte = Nothing

        ' The frequency column takes numeric characters only. Every other column takes hex digits,
        ' and Name also takes character codes 32-126 and 176.
        If colIndex = ColumnFreq.Index Then 'Frequency
            If IsNumeric(myChar) Then IsGoodChar = True

        ElseIf Byte.TryParse(CStr(myChar), Globalization.NumberStyles.HexNumber, Nothing, bt) Then
            IsGoodChar = True

        ElseIf colIndex = ColumnName.Index Then 'For Name
            Dim aChar As Integer = Asc(myChar)

            Select Case aChar
                Case 32 To 126, 176 ' Latin letters, other symbols and the degree sign
                    IsGoodChar = True
            End Select

        End If

    End Function

    ''' <summary>
    ''' True if every character is a hex digit; an empty string is True as well.
    ''' </summary>
    Private Function IsHexString(ByRef str As String) As Boolean

        Dim bt As Byte = Nothing

        For Each ch As Char In str
            If Not Byte.TryParse(CStr(ch), Globalization.NumberStyles.HexNumber, Nothing, bt) Then Return False
        Next

        Return True

    End Function

    Public Function ClearedName(ByVal name As String) As String

        ' ######### Keep only chars allowed in a name ######
        Dim newName As String = Nothing
        ' Keeps the characters IsGoodChar allows for Name; with none kept, the result is Nothing.
        For Each ch As Char In name
            If IsGoodChar(ch, ColumnName.Index) Then newName += ch
        Next

        Return newName

    End Function


#End Region ' #################################################################################################

#Region "Structure "

    ''' <summary>
    ''' Snapshot of one range for Sorting. Value and ColIndex are parallel arrays in member order,
    ''' and RangeIndex is the range's index in ReadFile.ranges.
    ''' </summary>
    Private Structure strRange
        Public Value() As String
        Public ColIndex() As Integer
        Public RangeIndex As Integer
        Public KeyString As KeyString
    End Structure

#End Region

End Class 'newDataGridView
