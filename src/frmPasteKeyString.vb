''' <summary>Asks how pasted entries go into a list that is not empty.</summary>
Public Class frmPasteKeyString
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor checks none of these radio buttons, so the choice comes only from whichever
    ''' one the caller or the user checks.
    ''' </summary>
    Friend WithEvents radioButReplaceSelection As New RadioButton
    Friend WithEvents radioButReplaceAll As New RadioButton
    Friend WithEvents radioButInsert As New RadioButton
    Friend WithEvents butOK As New Button
    Friend WithEvents butCancel As New Button

    Public Sub New()
        ' The radio buttons stack from y = 12 in steps of 24, at 12, 36 and 60, which leaves top
        ' at 84 after the loop.
        Dim top As Integer = 12
        For Each radioBut As RadioButton In New RadioButton() {radioButReplaceSelection, radioButReplaceAll, radioButInsert}
            radioBut.Location = New Point(12, top)
            radioBut.AutoSize = True
            Controls.Add(radioBut)
            top += 24
        Next
        radioButReplaceSelection.Text = My.Resources.PasteReplaceSelection
        radioButReplaceAll.Text = My.Resources.PasteReplaceAll
        radioButInsert.Text = My.Resources.PasteInsert
        butOK.Text = My.Resources.ButtonOK
        ' Giving a button a DialogResult closes a modal ShowDialog with that result, with no Click
        ' handler needed.
        butOK.DialogResult = DialogResult.OK
        butOK.Location = New Point(12, top + 8)
        butCancel.Text = My.Resources.ButtonCancel
        butCancel.DialogResult = DialogResult.Cancel
        ' Cancel is placed from OK's Right, so OK must have its location first; both buttons sit
        ' at top + 8 = 92.
        butCancel.Location = New Point(butOK.Right + 8, top + 8)
        Controls.AddRange(New Control() {butOK, butCancel})
        AcceptButton = butOK
        CancelButton = butCancel
        Text = My.Resources.PasteCaption
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ' The size adds a 12-pixel margin past Cancel's right edge and OK's bottom edge, matching
        ' the 12-pixel left and top margins.
        ClientSize = New Size(butCancel.Right + 12, butOK.Bottom + 12)
    End Sub

End Class
