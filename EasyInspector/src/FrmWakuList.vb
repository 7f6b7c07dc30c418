''' <summary>
''' List of the inspection frames ("[NNN] name"). DeleteWaku refreshes it while it is shown.
''' </summary>
Public Class FrmWakuList

    Friend Sub RefreshList()
        lstWaku.Items.Clear()
        For i As Integer = 0 To UBound(InspectionEngine.InspectionParamsList)
            lstWaku.Items.Add("[" & Format(i + 1, "000") & "] " & InspectionEngine.InspectionParamsList(i).kensamei)
        Next
        With My.Forms.FrmMain
            If .nudKensaWakuBangou.Value - 1 < lstWaku.Items.Count Then lstWaku.SelectedIndex = CInt(.nudKensaWakuBangou.Value) - 1
        End With
    End Sub

End Class
