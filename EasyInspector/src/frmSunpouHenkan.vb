''' <summary>
''' Sets the length-conversion factor shown on frmMain, either by calibrating against a known true
''' length or by typing the factor directly. OK reads the current factor and measured length from
''' the dimension/angle tab labels, or otherwise from the pr_ labels, and ParseMeasuredLength turns
''' a label into a number: a plain numeric label is read as is, while a comma label such as
''' "(12.5,3)" loses its first and last characters, gives x, falls back to y when x is not numeric,
''' and -99999 means neither part could be read. Calibration computes old factor × true length ÷
''' measured length, so factor 1 with true length 10 and measured length 20 gives 0.5, and direct
''' entry copies the typed factor unchanged. The result goes to the da_, pr_ and kb_ labels alike so
''' every measuring mode uses the same factor. OK and Cancel each set DialogResult, hide the form so
''' its entries survive for the next showing, and reactivate frmMain. The radio buttons enable only
''' the text box of the chosen method.
''' </summary>
Public Class frmSunpouHenkan

    Private Sub da_btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles da_btnOK.Click
        Dim conv_from As Single '元の寸法を入れる
        Dim conv_to As Single '補正後の寸法を入れる
        Dim lbl_x As Single '補正前の値を一時的に保存する
        Dim measured_length As Single '測定記録の長さを入力しておく

        Try
            If frmMain.tabMeasMode.SelectedTab Is frmMain.tabpageDimAngle Then
                lbl_x = frmMain.da_lblSunpouHenkan.Text
                measured_length = ParseMeasuredLength(frmMain.da_lblResult2)
            Else
                lbl_x = frmMain.pr_lblSunpouHenkan.Text
                measured_length = ParseMeasuredLength(frmMain.pr_lblM_widthX)
            End If
            If measured_length = -99999 Then
                MsgBox(Lang.LoadedSentences.SH001, MsgBoxStyle.Information)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try


        If da_rdoCorrectDim.Checked Then
            If Not IsNumeric(da_txtCorrectDim.Text) Then
                MsgBox(Lang.LoadedSentences.SH000, MsgBoxStyle.Information)
                Exit Sub
            End If

            If measured_length = 0 Then
                MsgBox("The measured length for this frame is ZERO.", MsgBoxStyle.Information)
                Exit Sub
            End If

            Try
                conv_from = da_txtCorrectDim.Text
                conv_to = lbl_x * conv_from / measured_length
                frmMain.da_lblSunpouHenkan.Text = conv_to
                frmMain.pr_lblSunpouHenkan.Text = conv_to
                frmMain.kb_lblSunpouHenkan.Text = conv_to
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        ElseIf da_rdoChokusetsu.Checked Then
            If Not IsNumeric(da_txtChokusetsu.Text) Then
                MsgBox(Lang.LoadedSentences.SH002, MsgBoxStyle.Information)
                Exit Sub
            End If
            Try
                conv_from = da_txtChokusetsu.Text
                conv_to = conv_from
                frmMain.da_lblSunpouHenkan.Text = conv_to
                frmMain.pr_lblSunpouHenkan.Text = conv_to
                frmMain.kb_lblSunpouHenkan.Text = conv_to
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End If

        ' Hide keeps the form and its entered values for the next showing.
        ' A dialog result ends ShowDialog with the main window enabled again; hiding alone does not under Mono.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        frmMain.Activate()
    End Sub

    Friend Function ParseMeasuredLength(ByVal label_0 As Label) As Single
        Dim point_x_y() As String
        Dim point_x As Single
        If label_0.Text.Contains(",") Then
            point_x_y = label_0.Text.Split(",")
            point_x = -99999

            If IsNumeric(point_x_y(0).Substring(1)) Then
                point_x = point_x_y(0).Substring(1)
            End If
            If IsNumeric(point_x_y(1).Substring(0, point_x_y(1).Length - 1)) Then
                If point_x = -99999 Then
                    point_x = point_x_y(1).Substring(0, point_x_y(1).Length - 1)
                Else
                    If Me.Visible = False Then
                        Dim sentence As String = "The measured values are valid for both x and y directions.  Use the value for X direction when you calibrate the length."
                        MsgBox(sentence, MsgBoxStyle.Information)
                    End If
                End If
            End If
            Return point_x
        Else
            If Not IsNumeric(label_0.Text) Then
                Return -99999
            End If
            Return CSng(label_0.Text)
        End If
    End Function

    Private Sub da_rdoCorrectDim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles da_rdoCorrectDim.CheckedChanged
        If da_rdoCorrectDim.Checked = True Then
            da_txtCorrectDim.Enabled = True
            da_txtChokusetsu.Enabled = False
        End If
    End Sub

    Private Sub da_rdoChokusetsu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles da_rdoChokusetsu.CheckedChanged
        If da_rdoChokusetsu.Checked = True Then
            da_txtCorrectDim.Enabled = False
            da_txtChokusetsu.Enabled = True
        End If
    End Sub

    Private Sub da_btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles da_btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
        frmMain.Activate()
    End Sub
End Class
