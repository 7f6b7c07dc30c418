''' <summary>
''' Asks for the edition function string that FrmMain_Load stores in fnc310.ini or fnc710.ini.
''' The caller fills cboFunction with the allowed strings and reads string_0 after the dialog
''' closes. Leaving the list unselected gives "", the standard function set.
''' </summary>
Public Class Ei310FunctionDialog

    ''' <summary>
    ''' The chosen item text, or "" when nothing is selected.
    ''' </summary>
    Friend string_0 As String = ""

    Private Sub Ei310FunctionDialog_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cboFunction.SelectedIndex = -1
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        cboFunction.SelectedIndex = -1
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If cboFunction.SelectedIndex < 0 Then
            string_0 = ""
        Else
            string_0 = cboFunction.Text
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
