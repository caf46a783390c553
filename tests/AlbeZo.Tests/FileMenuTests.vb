''' <summary>
''' Tests that drive the File menu of frmMain: creating, saving and reopening a list, saving the
''' shown entries as text, closing with unsaved changes, opening a bad file, exiting and printing.
''' File dialogs are answered with paths made by Ui.TempPath, passed to Ui.Run after the body
''' together with the DialogResult answers, in the order the dialogs appear. Whether a list is open
''' shows in myKeyViewer.Visible, in ReadFile.ranges and ReadKeys.keyStrings, and in the window
''' title. One test takes the print document out of the preview dialog and counts its pages away
''' from the UI.
''' </summary>
Public Class FileMenuTests

    <Fact>
    Public Sub CreateShowsAnEmptyNewList()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Assert.True(myKeyViewer.Visible)
                   Assert.True(form.mnuEdit.Available)
                   Assert.Empty(ReadFile.ranges)
                   ' A new list has no file behind it, so myOpenFile is Nothing, and Save stays
                   ' off until something changes.
                   Assert.Null(ReadFile.myOpenFile)
                   Assert.StartsWith(Global.AlbeZo.My.Resources.NewKeyFile, form.Text)
                   Assert.False(form.mnuSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolbarsStandSideBySideWhileAListIsShown()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   ' Twice: after Close the next list lays the toolbars out again.
                   For Each pass As Integer In {1, 2}
                       ' DoEvents lets the pending layout run before any bounds are read.
                       Application.DoEvents()
                       For Each button As ToolStripItem In form.StandartToolBar.Items
                           If button.Available Then
                               ' A Placement of Main means the button sits on the strip and not in
                               ' its overflow.
                               Assert.Equal(ToolStripItemPlacement.Main, button.Placement)
                               Dim bounds As Rectangle = button.Bounds
                               ' Button bounds are relative to their strip, so offsetting them by
                               ' the strip's location puts them in the same coordinates as
                               ' KeyToolBar.Bounds.
                               bounds.Offset(form.StandartToolBar.Location)
                               Assert.False(bounds.IntersectsWith(form.KeyToolBar.Bounds), button.Name & " lies under the key toolbar")
                           End If
                       Next
                       Assert.True(form.ToolComboCrypt.Bounds.Left >= form.ToolButtonDeleteKey.Bounds.Right, "the combo stands after the key buttons")
                       Assert.Equal("BISS", form.ToolComboCrypt.Text)
                       ' Close followed by Create builds a new list for the second pass.
                       form.mnuClose.PerformClick()
                       form.mnuCreate.PerformClick()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedListComesBackWhenOpened()
        ' The Save dialog and the Open dialog are both answered with this path.
        Dim path As String = Ui.TempPath("list.xml")
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("8877665544332211", "Two")
                   ' Switching to Seca shows only Seca entries, and the third entry is added under
                   ' Seca.
                   form.ToolComboCrypt.SelectedItem = "Seca"
                   Ui.AddEntry("0102030405060708090A0B0C0D0E0F10", "Three")
                   Assert.True(form.mnuSave.Enabled)
                   ' Saving clears the changed state and puts the file name in the title.
                   form.mnuSave.PerformClick()
                   Assert.False(form.mnuSave.Enabled)
                   Assert.StartsWith("list.xml", form.Text)
                   form.mnuClose.PerformClick()
                   Assert.False(myKeyViewer.Visible)
                   Assert.Empty(ReadKeys.keyStrings)
                   form.mnuOpen.PerformClick()
                   Assert.StartsWith("list.xml", form.Text)
                   ' All three entries come back, though only the Seca one is shown.
                   Assert.Equal(3, ReadKeys.keyStrings.Count)
                   Assert.Equal("Three", ReadFile.ranges.Single.KeyString.ProviderName)
                   form.ToolComboCrypt.SelectedItem = "BISS"
                   Assert.Equal({"One", "Two"}, ReadFile.ranges.Select(Function(rng) CStr(rng.CellName.Value)))
                   ' The BISS entries keep frequency 11785 through the save and open.
                   Assert.Equal("11785", ReadFile.ranges(0).CellFreq.Value)
                   Assert.False(form.mnuSave.Enabled)
               End Sub, path, path)
    End Sub

    <Fact>
    Public Sub SaveAsCryptionFileWritesTheShownEntriesInTextLayout()
        Dim path As String = Ui.TempPath("biss.txt")
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("Seca")
                   Ui.AddEntry("0102030405060708090A0B0C0D0E0F10", "Seca")
                   form.ToolComboCrypt.SelectedItem = "BISS"
                   Ui.AddEntry("1122334455667788", "One")
                   Ui.AddEntry("8877665544332211", "Two")
                   ' Only the shown BISS entries are written, each in the text layout, with a
                   ' blank line between them and no newline at the end; the Seca entry is left
                   ' out.
                   form.mnuSaveCryption.PerformClick()
               End Sub, path)
        Assert.Equal("B 2600 000000 00 00 1122334455667788 11785 One;" & vbCrLf & vbCrLf &
                     "B 2600 000000 00 00 8877665544332211 11785 Two;", IO.File.ReadAllText(path))
    End Sub

    <Fact>
    Public Sub CloseAsksAboutUnsavedChanges()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   ' The first Cancel keeps the list, and SaveChanges is the only message so far.
                   form.mnuClose.PerformClick()
                   Assert.Single(ReadFile.ranges)
                   Assert.Equal("AlbeZo|" & Global.AlbeZo.My.Resources.SaveChanges, Ui.Messages.Single)
                   ' Closing the window asks again, and the second Cancel keeps the form open.
                   form.Close()
                   Assert.False(form.IsDisposed)
                   ' The No answer discards the changes: the viewer hides, the entries clear and
                   ' the title reverts to AlbeZo.
                   form.mnuClose.PerformClick()
                   Assert.False(myKeyViewer.Visible)
                   Assert.Empty(ReadKeys.keyStrings)
                   Assert.Equal("AlbeZo", form.Text)
               End Sub, DialogResult.Cancel, DialogResult.Cancel, DialogResult.No)
    End Sub

    <Fact>
    Public Sub OpeningAnUnreadableFileGivesAMessage()
        Dim path As String = Ui.TempPath("bad.xml")
        IO.File.WriteAllText(path, "not a key list")
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   ' With Save off, Open asks nothing about the entry, so the only answers needed
                   ' are the path and OK for the message.
                   form.mnuSave.Enabled = False
                   form.mnuOpen.PerformClick()
                   Assert.StartsWith("AlbeZo|" & Global.AlbeZo.My.Resources.FileNotRead, Ui.Messages.Single)
                   ' The failed read leaves the list that was loaded before it.
                   Assert.Single(ReadKeys.keyStrings)
               End Sub, path, DialogResult.OK)
    End Sub

    <Fact>
    Public Sub ExitAsksThenClosesTheWindow()
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   Ui.AddEntry("1122334455667788", "One")
                   ' The No answer declines saving, and the window is disposed.
                   form.mnuExit.PerformClick()
                   Assert.True(form.IsDisposed)
               End Sub, DialogResult.No)
    End Sub

    <Fact>
    Public Sub PrintPreviewsTheEntriesPageByPage()
        Dim document As Printing.PrintDocument = Nothing
        Ui.Run(Sub()
                   Dim form As frmMain = Ui.NewList("BISS")
                   For entry As Integer = 1 To 40
                       Ui.AddEntry("1122334455667788", "Entry" & entry)
                   Next
                   form.mnuPrint.PerformClick()
               End Sub, New Action(Of Form)(Sub(preview)
                                                 document = CType(preview, PrintPreviewDialog).Document
                                                 preview.Close()
                                             End Sub))
        ' 40 entries take 79 lines, which is more than one page holds.
        Dim controller As New Printing.PreviewPrintController
        ' PreviewPrintController renders the pages into memory, so Print sends nothing to a
        ' printer and GetPreviewPageInfo gives one item per page.
        document.PrintController = controller
        document.Print()
        Assert.Equal(2, controller.GetPreviewPageInfo.Length)
    End Sub

End Class
