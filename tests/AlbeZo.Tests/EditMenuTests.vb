''' <summary>
''' Tests that drive the Edit menu of frmMain by clicking its items with PerformClick inside Ui.Run,
''' starting each list with Ui.NewList and filling it with Ui.AddEntry. Results are checked in
''' ReadFile.ranges, which holds the rows shown for each entry, and in ReadKeys.keyStrings, which
''' holds the entries, as well as in clipboard text and Ui.Messages. Each dialog a body opens is
''' answered, in order, by the values passed to Ui.Run after the body. An answer is either a
''' DialogResult or an Action(Of Form) that sets the dialog up itself. A delete answered No leaves
''' both entries, while the next one answered Yes removes one.
''' </summary>
Public Class EditMenuTests

    ''' <summary>
    ''' Gives one name per range in ReadFile.ranges, read from its name cell, so an entry whose key
    ''' takes two grid rows still counts once.
    ''' </summary>
    Private Shared Function ShownNames() As String()
        Return ReadFile.ranges.Select(Function(rng) CStr(rng.CellName.Value)).ToArray
    End Function

    ''' <summary>
    ''' Checks Insert and sets DialogResult to OK, which closes the modal frmPasteKeyString, so a
    ''' paste into a list that isn't empty adds to it instead of replacing.
    ''' </summary>
    Private Shared ReadOnly insertChosen As New Action(Of Form)(Sub(dialog)
                                                                    CType(dialog, frmPasteKeyString).radioButInsert.Checked = True
                                                                    dialog.DialogResult = DialogResult.OK
                                                                End Sub)

    <Fact>
    Public Sub SelectAllCopyThenPasteAsInsertDoublesTheList()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("2222334455667788", "Two")
                   ' A name longer than BISS lets one type, as a key file may hold, on the last entry.
                   Ui.AddEntry("3322334455667788", "Three, a longer name")
                   ' Select all marks every range, so selectedRanges counts 3 and the status label
                   ' says so.
                   form.mnuSelectAll.PerformClick()
                   Assert.Equal(3, Ui.Grid.selectedRanges.Count)
                   Assert.Equal("Selected keys: 3", form.StatusLabelSelected.Text)
                   form.mnuCopy.PerformClick()
                   ' The clipboard holds exactly the text the grid builds for all ranges, so
                   ' pasting it back reads the same three entries.
                   Assert.Equal(Ui.Grid.RangesText(ReadFile.ranges), Clipboard.GetText)
                   ' The list isn't empty, so Paste shows frmPasteKeyString, and insertChosen
                   ' picks Insert: 3 + 3 gives 6 ranges and 6 entries.
                   form.mnuPaste.PerformClick()
                   Assert.Equal(6, ReadFile.ranges.Count)
                   Assert.Equal(6, ReadKeys.keyStrings.Count)
               End Sub, insertChosen)
    End Sub

    <Fact>
    Public Sub PasteThatCannotBeTakenGivesItsMessageAndChangesNothing()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   ' A Seca entry pasted into a BISS list is refused with PasteOtherCryption,
                   ' which names Seca.
                   Clipboard.SetText("S 0100 000000 00 00 1122334455667788 Seca;")
                   form.mnuPaste.PerformClick()
                   ' Unreadable: no entry at all, a key type that BISS has not, a BISS name without its frequency,
                   ' a BISS entry with neither, before blank lines, and one whose ";" follows its key at once.
                   For Each text As String In {"not an entry",
                                               "B 2600 000000 01 00 1122334455667788 11785 Sixteen;" & vbCrLf & Space(20) & "1122334455667788",
                                               "B 2600 000000 00 00 1122334455667788 No frequency;",
                                               "B 2600 000000 00 00 1122334455667788 ;" & vbCrLf & vbCrLf & vbCrLf,
                                               "B 2600 000000 00 00 1122334455667788;" & vbCrLf & vbCrLf & vbCrLf & vbCrLf}
                       Clipboard.SetText(text)
                       form.mnuPaste.PerformClick()
                   Next
                   ' Six pastes give six messages, the Seca one first and then PasteNotReadable
                   ' for each of the five texts; each OK answer closes one message box.
                   Assert.Equal({"Paste keys|" & String.Format(Global.AlbeZo.My.Resources.PasteOtherCryption, "Seca"),
                                 "Paste keys|" & Global.AlbeZo.My.Resources.PasteNotReadable,
                                 "Paste keys|" & Global.AlbeZo.My.Resources.PasteNotReadable,
                                 "Paste keys|" & Global.AlbeZo.My.Resources.PasteNotReadable,
                                 "Paste keys|" & Global.AlbeZo.My.Resources.PasteNotReadable,
                                 "Paste keys|" & Global.AlbeZo.My.Resources.PasteNotReadable}, Ui.Messages.Take(6))
                   ' None of the six pastes added an entry.
                   Assert.Single(ReadFile.ranges)
                   ' In an open editor, the text must suit the cell.
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellFreq
                   ' With the frequency cell open for editing, Paste puts text into the editing
                   ' control instead of reading entries.
                   Ui.Grid.BeginEdit(True)
                   Clipboard.SetText("12AB")
                   form.mnuPaste.PerformClick()
                   ' This message is closed by the seventh OK answer.
                   Assert.Equal("Paste keys|" & Global.AlbeZo.My.Resources.PasteNotAllowed, Ui.Messages.Last)
                   ' Digits suit the frequency cell and land in the editor as they are.
                   Clipboard.SetText("12345")
                   form.mnuPaste.PerformClick()
                   Assert.Equal("12345", Ui.Grid.myControl.Text)
                   ' CancelEdit drops the pasted 12345 so the cell keeps its value, and EndEdit
                   ' leaves edit mode.
                   Ui.Grid.CancelEdit()
                   Ui.Grid.EndEdit()
               End Sub, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK)
    End Sub

    <Fact>
    Public Sub DeleteAsksWhileCutDoesNot()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("2222334455667788", "Two")
                   ' Only the first range is marked, so Delete acts on One.
                   ReadFile.ranges(0).Selected = True
                   ' The first answer, No, keeps both entries.
                   form.mnuDelete.PerformClick()
                   Assert.Equal(2, ReadFile.ranges.Count)
                   ' The second answer, Yes, deletes One.
                   form.mnuDelete.PerformClick()
                   Assert.Equal({"Two"}, ShownNames)
                   ReadFile.ranges(0).Selected = True
                   ' Cut asks nothing and empties both ranges and entries, and the clipboard text
                   ' ends with the entry's " Two;".
                   form.mnuCut.PerformClick()
                   Assert.Empty(ReadFile.ranges)
                   Assert.Empty(ReadKeys.keyStrings)
                   Assert.EndsWith(" Two;", Clipboard.GetText)
               End Sub, DialogResult.No, DialogResult.Yes)
    End Sub

    <Fact>
    Public Sub DeletingTheLastEntryLeavesTheOneBefore()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("Seca")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("0102030405060708090A0B0C0D0E0F10", "Two rows")
                   ' The current cell is on the last entry, a Seca entry whose 32-digit key takes
                   ' two rows.
                   Ui.Grid.CurrentCell = ReadFile.ranges(1).CellID
                   form.mnuDelete.PerformClick()
                   Assert.Equal({"One"}, ShownNames)
                   ' After the delete, the current cell moves to the entry before it, and the form
                   ' stays shown.
                   Assert.Same(ReadFile.ranges(0).CellID, Ui.Grid.CurrentCell)
                   Assert.True(form.Visible)
               End Sub, DialogResult.Yes)
    End Sub

    <Fact>
    Public Sub InsertRowGoesBeforeTheCurrentEntryAndAddRowAtTheEnd()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("Seca")
                   ' On an empty list, Insert adds.
                   form.mnuInsertRows.PerformClick()
                   Ui.AddEntry("1122334455667788", "Last")
                   ' ranges(1) is Last, because the Insert on the empty list made ranges(0).
                   Ui.Grid.CurrentCell = ReadFile.ranges(1).CellID
                   ' Insert puts a blank entry before Last and Add puts one at the end, which
                   ' gives "", "", Last, "".
                   form.mnuInsertRows.PerformClick()
                   form.mnuAddRows.PerformClick()
                   Assert.Equal({"", "", "Last", ""}, ShownNames)
                   ' A new Seca entry starts with CA 01, Type 00 and a 16-digit zero key, shown as
                   ' type Key, and keyStrings holds an equal entry at the same index.
                   Dim entry As KeyString = ReadFile.ranges(1).KeyString
                   Assert.Equal({"Seca", "01", "00", "0000000000000000"}, {entry.Cryption, entry.CA, entry.Type, entry.Key})
                   Assert.Equal("Key", ReadFile.ranges(1).CellType.Value)
                   Assert.Equal(entry, ReadKeys.keyStrings(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub KeysAreCopiedPastedCutAndDeleted()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("2222334455667788", "Two")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellID
                   ' Copy keys puts only the key of the current entry on the clipboard.
                   form.mnuCopyKeys.PerformClick()
                   Assert.Equal("1122334455667788", Clipboard.GetText)
                   Ui.Grid.CurrentCell = ReadFile.ranges(1).CellID
                   ' Paste keys writes that key over the key of Two.
                   form.mnuPasteKeys.PerformClick()
                   Assert.Equal("1122334455667788", ReadKeys.keyStrings(1).Key)
                   ' Text that isn't a key gives PasteNotKey, and a 32-digit key pasted into a
                   ' BISS entry gives PasteKeyLength; the first two OK answers close these
                   ' messages.
                   Clipboard.SetText("not a key at all")
                   form.mnuPasteKeys.PerformClick()
                   Clipboard.SetText("00112233445566778899AABBCCDDEEFF")
                   form.mnuPasteKeys.PerformClick()
                   Assert.Equal({"Paste keys|" & Global.AlbeZo.My.Resources.PasteNotKey,
                                 "Paste keys|" & Global.AlbeZo.My.Resources.PasteKeyLength}, Ui.Messages)
                   ' Cut keys copies the key and puts 16 zeros in its place.
                   form.mnuCutKeys.PerformClick()
                   Assert.Equal("1122334455667788", Clipboard.GetText)
                   Assert.Equal("0000000000000000", ReadKeys.keyStrings(1).Key)
                   ReadFile.ranges(0).Selected = True
                   ' Delete keys asks first, and the Yes answer zeroes the key of the marked first
                   ' entry.
                   form.mnuDeleteKeys.PerformClick()
                   ' The zeros are in the entries, not only in the cells.
                   form.ToolComboCrypt.SelectedItem = "Seca"
                   form.ToolComboCrypt.SelectedItem = "BISS"
                   ' Switching to Seca and back rebuilds the rows from the entries, so "00" in the
                   ' cell at index 5 shows that the entry itself was changed.
                   Assert.Equal("00", ReadFile.ranges(0).Item(5).Value)
                   Assert.Equal("0000000000000000", ReadKeys.keyStrings(0).Key)
               End Sub, DialogResult.OK, DialogResult.OK, DialogResult.Yes)
    End Sub

    <Fact>
    Public Sub AddSymbolPutsTheDegreeSignAfterTheName()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "Astra")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellID
                   ' Add symbol opens the name cell for editing and appends the degree sign there,
                   ' and EndEdit then commits it to the cell.
                   form.mnuAddSymbol.PerformClick()
                   Assert.True(Ui.Grid.IsCurrentCellInEditMode)
                   Assert.Same(ReadFile.ranges(0).CellName, Ui.Grid.CurrentCell)
                   Assert.Equal("Astra°", Ui.Grid.myControl.Text)
                   Ui.Grid.EndEdit()
                   Assert.Equal("Astra°", ReadFile.ranges(0).CellName.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub SortByNameHeaderKeepsEntriesWholeReversesThenCancelRestoresAndFixRenumbers()
        ' Each row by the name of its entry, and the first key byte of the row.
        Dim rows As Func(Of String()) = Function() Enumerable.Range(0, 4).Select(Function(row) CStr(ReadFile.ranges(CInt(Ui.Grid.Rows(row).Tag)).CellName.Value & " " & Ui.Grid(Ui.Grid.ColumnKey1.Index, row).Value)).ToArray
        ' Clicks the middle of the Name column header, row -1, through Ui.UserInput, the way a
        ' user would click it.
        Dim clickName As Action = Sub()
                                      Dim header As Rectangle = Ui.Grid.GetCellDisplayRectangle(Ui.Grid.ColumnName.Index, -1, False)
                                      Ui.UserInput(Ui.Grid, New Point(header.X + header.Width \ 2, header.Y + header.Height \ 2), "click 1")
                                  End Sub
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("Seca")
                   Ui.AddEntry("0102030405060708090A0B0C0D0E0F10", "Beta")
                   Ui.AddEntry("2222334455667788", "Alpha")
                   Ui.AddEntry("3322334455667788", "Gamma")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellID
                   ' The first click sorts by name in ascending order, and Beta's two rows stay
                   ' together as 01 then 09.
                   clickName()
                   Assert.Equal({"Alpha 22", "Beta 01", "Beta 09", "Gamma 33"}, rows())
                   Assert.True(form.mnuCancelSort.Enabled)
                   ' The second click reverses the order of the entries but not the order of the
                   ' rows inside Beta.
                   clickName()
                   Assert.Equal({"Gamma 33", "Beta 01", "Beta 09", "Alpha 22"}, rows())
               End Sub)
        ' Cancel sort's own keys, which Close (Alt+C) does not share.
        Ui.ShortcutInput("alt+s")
        ' The same main form comes back with the sort cancelled, so the rows return to the order
        ' in which the entries were added.
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.Main
                   Assert.Equal({"Beta 01", "Beta 09", "Alpha 22", "Gamma 33"}, rows())
                   ' With no sort in place, Fix sort is off.
                   Assert.False(form.mnuFixSort.Enabled)
                   clickName()
                   ' Sorting again and then choosing Fix sort makes the shown order the entries'
                   ' order: column 0 numbers them 1, 2, 3, leaves Beta's second row blank, and
                   ' keyStrings follows the names.
                   form.mnuFixSort.PerformClick()
                   Assert.Equal({"1", "2", Nothing, "3"}, Enumerable.Range(0, 4).Select(Function(row) CStr(Ui.Grid(0, row).Value)))
                   Assert.Equal({"Alpha", "Beta", "Gamma"}, ReadKeys.keyStrings.Select(Function(entry) entry.ProviderName))
                   Assert.Equal({"Alpha", "Beta", "Gamma"}, ShownNames)
               End Sub)
    End Sub

    <Fact>
    Public Sub EditItemsAndTheirTwinsAreEnabledOnlyWhenTheyCanAct()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   ' In an empty list there is nothing to copy or fix, but Add rows still works.
                   Assert.Equal({False, False, True, False}, {form.mnuCopy.Enabled, form.mnuCopyKeys.Enabled, form.mnuAddRows.Enabled, form.mnuFixSort.Enabled})
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.Grid.CurrentCell = ReadFile.ranges(0).CellID
                   ' With a current entry, the Copy menu item, its context-menu twin and its
                   ' toolbar twins are all on.
                   Assert.Equal({True, True, True, True}, {form.mnuCopy.Enabled, form.ContextMenuCopy.Enabled, form.ToolButtonCopy.Enabled, form.ToolButtonCopyKey.Enabled})
                   Ui.Grid.BeginEdit(True)
                   ' While a cell is being edited, Copy stays on but Copy keys and Add symbol are
                   ' off.
                   Assert.Equal({True, False, False}, {form.mnuCopy.Enabled, form.mnuCopyKeys.Enabled, form.mnuAddSymbol.Enabled})
                   Ui.Grid.CancelEdit()
                   Ui.Grid.EndEdit()
               End Sub)
    End Sub

End Class
