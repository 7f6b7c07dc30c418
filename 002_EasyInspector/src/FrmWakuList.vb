''' <summary>
''' List of the inspection frames ("[NNN] name"). DeleteWaku refreshes it while it is shown; a
''' double-click selects that frame on the main form.
''' </summary>
Public Class FrmWakuList

    Friend Sub RefreshList()
        lstWaku.Items.Clear()
        If IsNothing(InspectionEngine.InspectionParamsList) Then Exit Sub
        For i As Integer = 0 To UBound(InspectionEngine.InspectionParamsList)
            lstWaku.Items.Add("[" & Format(i + 1, "000") & "] " & InspectionEngine.InspectionParamsList(i).kensamei)
        Next
        With My.Forms.FrmMain
            If .nudKensaWakuBangou.Value - 1 < lstWaku.Items.Count Then lstWaku.SelectedIndex = CInt(.nudKensaWakuBangou.Value) - 1
        End With
    End Sub

    Private Sub FrmWakuList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then RefreshList()
    End Sub

    Private Sub lstWaku_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstWaku.DoubleClick
        If lstWaku.SelectedIndex < 0 Then Exit Sub
        With My.Forms.FrmMain
            .nudKensaWakuBangou.Value = lstWaku.SelectedIndex + 1
            .SetCurrentWaku(lstWaku.SelectedIndex)
            If .chkDispAllWaku.Checked Then .DrawWakuRectangles(True, Nothing, False, True)
        End With
    End Sub

End Class
