Imports System.IO

''' <summary>
''' Lets the user pick the backup to restore. ListDirectories fills lstDates with the backup
''' folder names (yyyy-MM-dd-HHmm, newest first); only folders holding bkinfo.txt are listed,
''' since the restore reads it. The caller reads lstDates.SelectedItem after OK.
''' </summary>
Public Class frmRecovery

    Friend Sub ListDirectories(ByVal directories() As String)
        Dim names As New List(Of String)
        For Each d As String In directories
            If File.Exists(Path.Combine(d, "bkinfo.txt")) Then
                names.Add(Path.GetFileName(d))
            End If
        Next
        names.Sort()
        names.Reverse()
        lstDates.Items.Clear()
        lstDates.Items.AddRange(names.ToArray())
        If lstDates.Items.Count > 0 Then lstDates.SelectedIndex = 0
        OK_Button.Enabled = (lstDates.SelectedIndex >= 0)
    End Sub

    Private Sub lstDates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDates.SelectedIndexChanged
        OK_Button.Enabled = (lstDates.SelectedIndex >= 0)
    End Sub

    Private Sub lstDates_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDates.DoubleClick
        If lstDates.SelectedIndex >= 0 Then OK_Button.PerformClick()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
