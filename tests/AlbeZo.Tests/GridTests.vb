Imports System.Reflection

Public Class GridTests

    ''' <summary>A key as the grid takes it from the keyboard.</summary>
    Private Shared Function Press(ByVal key As Keys) As Boolean
        ' Calls the grid's non-public ProcessDataGridViewKey through reflection. The key then
        ' reaches the grid's own key handling without xdotool and without a focused window. The
        ' boxed result is converted to Boolean on return.
        Return GetType(newDataGridView).GetMethod("ProcessDataGridViewKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ui.Grid, {New KeyEventArgs(key)})
    End Function

    <Fact>
    Public Sub EditedCellIsHexZeroPaddedAndWrittenIntoTheEntryAndEscapeCancels()
        ' No dialog answers are queued, so any modal dialog that opens here is cancelled, recorded
        ' as unexpected, and fails the run.
        Ui.Run(Sub()
                   Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellProvider
                   Ui.Grid.Focus()
                   ' G is no hex digit: the grid swallows it.
                   Ui.UserInput(Ui.Grid, Point.Empty, "key --delay 50 F2 g a 1 Return")
                   ' Typing "a1" yields "0000A1": it is upper-cased and left-padded with zeros to
                   ' six digits. The same text must also reach the entry's ProviderIdent, not just
                   ' the cell.
                   Assert.Equal("0000A1", ReadFile.ranges(0).CellProvider.Value)
                   Assert.Equal("0000A1", ReadKeys.keyStrings(0).ProviderIdent)
                   ' Enter moves right, over the read-only Type column.
                   Assert.Same(ReadFile.ranges(0).CellIndex, Ui.Grid.CurrentCell)
                   ' Typing 7 on the Index cell starts an edit, and Escape discards it. The cell
                   ' therefore keeps the "00" that AddEntry set.
                   Ui.UserInput(Ui.Grid, Point.Empty, "key --delay 50 7 Escape")
                   Assert.False(Ui.Grid.IsCurrentCellInEditMode)
                   Assert.Equal("00", ReadFile.ranges(0).CellIndex.Value)
                   ' The grid keeps the keys after Escape; Enter in the last column wraps to the first.
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellName
                   Ui.UserInput(Ui.Grid, Point.Empty, "key --delay 50 F2 z Return")
                   ' The name reaches the entry on Return, even though Escape was pressed on the
                   ' grid just before.
                   Assert.Equal("z", ReadKeys.keyStrings(0).ProviderName)
                   Assert.Same(ReadFile.ranges(0).CellID, Ui.Grid.CurrentCell)
               End Sub)
    End Sub

    <Fact>
    Public Sub NameTypedAndLeftForAnotherCellIsWrittenIntoTheEntry()
        Ui.Run(Sub()
                   Ui.NewList("Seca")
                   Ui.AddEntry("1122334455667788", "Old")
                   Ui.AddEntry("2222334455667788", "Other")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellName
                   Ui.Grid.BeginEdit(True)
                   ' Text is set straight into the editing control, so the value exists only in
                   ' the editor until the cell is left.
                   Ui.Grid.myControl.Focus()
                   Ui.Grid.myControl.Text = "Alpha"
                   ' A click on another cell: the grid takes the focus, then the cell becomes current.
                   Ui.Grid.Focus()
                   Ui.Grid.CurrentCell = ReadFile.ranges(1).CellID
                   ' The edit is committed by leaving the cell, with no Return pressed. The first
                   ' entry gets the name, even though the new current cell belongs to the second
                   ' entry.
                   Assert.Equal("Alpha", ReadKeys.keyStrings(0).ProviderName)
               End Sub)
    End Sub

    <Fact>
    Public Sub KeyboardMovesOverWholeEntries()
        Ui.Run(Sub()
                   Ui.NewList("Seca")
                   ' The 32-digit key is the one that gives this entry a second grid row, which
                   ' the Down step below must skip.
                   Ui.AddEntry("0102030405060708090A0B0C0D0E0F10", "Two rows")
                   Ui.AddEntry("1122334455667788", "One row")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellID
                   ' Down from the first row skips the entry's second row.
                   Press(Keys.Down)
                   ' Down lands on the second entry's ID cell, and Up goes back to the first
                   ' entry's ID cell, so both directions move by whole entries.
                   Assert.Same(ReadFile.ranges(1).CellID, Ui.Grid.CurrentCell)
                   Press(Keys.Up)
                   Assert.Same(ReadFile.ranges(0).CellID, Ui.Grid.CurrentCell)
               End Sub)
    End Sub

    <Fact>
    Public Sub CtrlTabMovesTheFocusBetweenGridMenuAndKeyToolbar()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   ' OnPreviewKeyDown is called directly on whichever control should hold the
                   ' focus, so no real keyboard or window manager is needed.
                   Dim preview As MethodInfo = GetType(Control).GetMethod("OnPreviewKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
                   Ui.Grid.Focus()
                   ' With Ctrl+Tab forward, the cycle runs menu, grid, key toolbar. Ctrl+Shift+Tab
                   ' from the grid therefore goes back to the menu.
                   preview.Invoke(Ui.Grid, {New PreviewKeyDownEventArgs(Keys.Control Or Keys.Shift Or Keys.Tab)})
                   Assert.True(form.MainMenu.Focused)
                   preview.Invoke(form.MainMenu, {New PreviewKeyDownEventArgs(Keys.Control Or Keys.Tab)})
                   Assert.True(Ui.Grid.Focused)
                   preview.Invoke(Ui.Grid, {New PreviewKeyDownEventArgs(Keys.Control Or Keys.Tab)})
                   ' Only the loss of focus is asserted here. The toolbar step below then shows
                   ' that Ctrl+Shift+Tab from it returns to the grid.
                   Assert.False(Ui.Grid.Focused)
                   preview.Invoke(form.KeyToolBar, {New PreviewKeyDownEventArgs(Keys.Control Or Keys.Shift Or Keys.Tab)})
                   Assert.True(Ui.Grid.Focused)
               End Sub)
    End Sub

End Class
