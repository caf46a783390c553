''' <summary>
''' Checks the Tools menu's file and receiver commands against real files in the tests' temporary
''' folder. Each test queues dialog answers, such as file paths, dialog results or an action for a
''' custom dialog, and these are taken in the order the menus open their dialogs. The asserts read
''' the program's key list, the grid's ranges, and the files written.
''' </summary>
Public Class ToolsMenuTests

    ''' <summary>
    ''' One Seca entry in the cryption file's text format. Its continuation line holds the second 16
    ''' hex digits of a 32-digit key.
    ''' </summary>
    Private Const Seca As String = "S 0100 000000 01 00 0102030405060708 Seca;" & vbCrLf &
                                   "                    090A0B0C0D0E0F10"

    <Fact>
    Public Sub LoadKeysFromFileShowsTheEntriesSavedAsCryptionFile()
        ' TempPath removes any earlier file. The same path answers the save dialog and both load
        ' dialogs.
        Dim path As String = Ui.TempPath("load.txt")
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("8877665544332211", "Two")
                   form.mnuSaveCryption.PerformClick()
                   Ui.NewList("BISS")
                   form.mnuLoadKeysFromFile.PerformClick()
                   ' After loading into an empty list, both names come back in the order they were
                   ' saved.
                   Assert.Equal({"One", "Two"}, ReadFile.ranges.Select(Function(rng) CStr(rng.CellName.Value)))
                   Assert.Equal("8877665544332211", ReadFile.ranges(1).KeyString.Key)
                   ' Into a list that is not empty, "replace all" is offered first.
                   form.mnuLoadKeysFromFile.PerformClick()
                   ' Replace all is chosen, so the count stays at 2 rather than growing to 4.
                   Assert.Equal(2, ReadKeys.keyStrings.Count)
               End Sub, path, path, path, New Action(Of Form)(Sub(dialog)
                                                                  ' The dialog answer itself checks that replace-all
                                                                  ' is preselected before confirming with OK.
                                                                  Assert.True(CType(dialog, frmPasteKeyString).radioButReplaceAll.Checked)
                                                                  dialog.DialogResult = DialogResult.OK
                                                              End Sub))
    End Sub

    <Fact>
    Public Sub LoadingKeysOfAnotherCryptionGivesItsMessage()
        Dim path As String = Ui.TempPath("seca.txt")
        IO.File.WriteAllText(path, Seca)
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   form.mnuLoadKeysFromFile.PerformClick()
                   Assert.Equal("Paste keys|" & String.Format(Global.AlbeZo.My.Resources.PasteOtherCryption, "Seca"), Ui.Messages.Single)
                   ' A file of another cryption loads nothing into the key list, and the file
                   ' stream is left at Nothing.
                   Assert.Empty(ReadKeys.keyStrings)
                   Assert.Null(ReadFile.myStream)
               End Sub, path, DialogResult.OK)
    End Sub

    <Fact>
    Public Sub InsertInSoftReplacesTheEntriesOfTheShownCryption()
        Dim path As String = Ui.TempPath("soft.txt")
        Dim newPath As String = Ui.TempPath("newsoft.txt")
        ' The soft file holds a comment line, a Seca entry, a blank line, and one old BISS entry.
        IO.File.WriteAllText(path, "; keys" & vbCrLf & Seca & vbCrLf & vbCrLf & "B 2600 000000 00 00 0000000000000000 11785 Old;" & vbCrLf)
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("8877665544332211", "Two")
                   ' The two clicks open the two file dialogs, which take path and then newPath in
                   ' that order.
                   form.mnuInsertInSoft.PerformClick()
                   form.mnuInsertInSoft.PerformClick()
               End Sub, path, newPath)
        Dim shown As String = "B 2600 000000 00 00 1122334455667788 11785 One;" & vbCrLf & vbCrLf &
                              "B 2600 000000 00 00 8877665544332211 11785 Two;" & vbCrLf
        ' In the soft file only the BISS entries are replaced. The comment and the Seca entry stay
        ' as they were, and the new entries are separated by a blank line.
        Assert.Equal("; keys" & vbCrLf & Seca & vbCrLf & vbCrLf & shown, IO.File.ReadAllText(path))
        Assert.Equal(shown, IO.File.ReadAllText(newPath))
    End Sub

    <Fact>
    Public Sub LoadToReceiverWithoutItsPortNamesThePort()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   form.mnuLoadToReceiverIQ.PerformClick()
                   ' With no receiver on COM1, PortNotOpened names that port. StartsWith allows
                   ' further text after it.
                   Assert.StartsWith("AlbeZo|" & String.Format(Global.AlbeZo.My.Resources.PortNotOpened, "COM1"), Ui.Messages.Single)
               End Sub, DialogResult.OK)
    End Sub

End Class
