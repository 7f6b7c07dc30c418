''' <summary>
''' A dialog offering four localized choices, tracked by list position in selected_method. The
''' caller sets selected_method and calls Initform, which fills the list once and selects that
''' index. OK or double-click stores the chosen index, Cancel keeps it, and every path hides the
''' form.
''' </summary>
Public Class frmMethod_pr

    Public selected_method As Integer

    Public Sub Initform()
        Dim TXT(3) As String

        If LV.Items.Count = 0 Then
            TXT(0) = Lang.LoadedSentences.PR000
            TXT(1) = Lang.LoadedSentences.PR001

            TXT(2) = Lang.LoadedSentences.PR002
            TXT(3) = Lang.LoadedSentences.PR003

            Dim i As Integer
            For i = 0 To 3
                LV.Items.Add(TXT(i), i)
            Next
        End If
        ' selected_method must lie in 0 to 3 to index an item.
        LV.Items(selected_method).Selected = True
        ' Focusing the list shows the selection highlighted and lets arrow keys move it at once.
        LV.Select()
        Location = InspectionEngine.ClampPointToScreens(New Point(My.Forms.FrmMain.Right - Width, _
       My.Forms.FrmMain.Bottom - Height), Size)

    End Sub

    Private Sub LV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV.DoubleClick
        selected_method = LV.SelectedItems(0).Index
        ' A dialog result ends ShowDialog with the main window enabled again; hiding alone does not under Mono.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        My.Forms.FrmMain.Activate()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With nothing selected, the previous index is kept.
        If LV.SelectedItems.Count > 0 Then selected_method = LV.SelectedItems(0).Index
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        My.Forms.FrmMain.Activate()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
        My.Forms.FrmMain.Activate()
    End Sub
End Class
