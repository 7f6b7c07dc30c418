''' <summary>
''' First-run dialog of the basic key edition (WarningCount 0): asks which function set the key
''' covers. FrmMain_Load reads int_0 after the dialog closes and stores it in fnc.ini as the
''' licensefunc mask. Item i of cboFunction gives the mask i + 1: 1 keeps the colour comparison
''' tab (LicenseFlag1), 2 keeps the dimension / angle tab (LicenseFlag2). These are the two
''' values HASPVERSION? reports as 100 and 200.
''' </summary>
Public Class dlgEIFunc

    ''' <summary>
    ''' The chosen licensefunc mask; 0 until OK is pressed with a selection.
    ''' </summary>
    Friend int_0 As Integer

    Private Sub dlgEIFunc_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cboFunction.SelectedIndex = -1
        OK_Button.Enabled = False
    End Sub

    Private Sub cboFunction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFunction.SelectedIndexChanged
        OK_Button.Enabled = (cboFunction.SelectedIndex >= 0)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        int_0 = cboFunction.SelectedIndex + 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
