''' <summary>
''' Stores the list form's column widths, position and size in the shared
''' InspectionEngine.CommonParams settings. Position and size are recorded only while the left mouse
''' button is held down, so only moves and resizes made by dragging are saved.
''' </summary>
Public Class frmVList

    Private Sub frmVList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim i As Integer

        ' Widths are saved by column index, so frmvlistcolwidth needs at least ColumnCount
        ' entries.
        For i = 0 To dgvList.ColumnCount - 1
            InspectionEngine.CommonParams.frmvlistcolwidth(i) = dgvList.Columns(i).Width
        Next
    End Sub

    Private Sub frmVList_LocationChanged(sender As Object, e As System.EventArgs) Handles Me.LocationChanged
        ' Ignores moves made by code, such as applying a saved position, because no button is
        ' pressed then.
        If (System.Windows.Forms.Control.MouseButtons And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            InspectionEngine.CommonParams.frmvlistposx = Me.Left
            InspectionEngine.CommonParams.frmvlistposy = Me.Top
        End If

    End Sub
    Private Sub frmVList_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If (System.Windows.Forms.Control.MouseButtons And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            InspectionEngine.CommonParams.frmvlistwidth = Me.Width
            InspectionEngine.CommonParams.frmvlistheight = Me.Height
        End If
    End Sub

End Class
