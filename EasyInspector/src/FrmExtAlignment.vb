''' <summary>
''' Dialog for choosing one of four external alignment methods (single or plural, 360 or 2D) through
''' a radio-button array, whose checked index is exposed as method. Choosing a method turns on the
''' matching settings group and, for single methods, locks the count to 1. While the dialog is
''' visible, changes are passed to InspectionEngine.UpdateAlignmentVisibility together with FrmMain.
''' The settings button crops the current inspection frame's second rectangle into InspectionForm,
''' and OK writes the chosen method's caption into FrmMain before hiding the dialog.
''' </summary>
Public Class frmExtAlignment

    Private rdoMethods As RadioButton()

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Index order sets the method numbers: 0 single 360, 1 plural 360, 2 single 2D, 3 plural 2D.
    ''' </summary>
    Friend Sub InitRadioButtons()
        rdoMethods = New RadioButton() {rdoSingle360, rdoPlural360, rdoSingle2D, rdoPlural2D}
    End Sub

    Friend Property method As Integer
        Get
            ' Returns the index of the first checked button, or -1 when none is checked.
            For i As Integer = 0 To 3
                If rdoMethods(i).Checked Then
                    Return i
                End If
            Next
            Return -1
        End Get
        Set(ByVal value As Integer)
            ' Value must be 0 to 3, the bounds of rdoMethods.
            rdoMethods(value).Checked = True
        End Set
    End Property

    Private Sub frmExtAlignment_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        ' Cancelling the event keeps the tab control on its current tab.
        e.Cancel = True
    End Sub

    Private Sub al360_btnSettings_Click(sender As System.Object, e As System.EventArgs) Handles al360_btnSettings.Click
        Call My.Forms.FrmMain.ShowMasterView()

        ' Answering No shows a second message and leaves without opening InspectionForm.
        Dim flg As DialogResult = MessageBox.Show(Lang.LoadedSentences.VI214, "Alignment frame", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If flg = Windows.Forms.DialogResult.No Then
            MessageBox.Show(Lang.LoadedSentences.VI215)
            Exit Sub
        End If

        ' The frame number control is one-based and the parameter list is zero-based, so frame 3
        ' reads entry 2.
        Dim NO As Integer = Convert.ToInt32(My.Forms.FrmMain.nudKensaWakuBangou.Value) - 1

        Dim l As Integer = InspectionEngine.InspectionParamsList(NO).rect2_l
        Dim t As Integer = InspectionEngine.InspectionParamsList(NO).rect2_t
        ' Width and height come from the corner coordinates, e.g. left 10 and right 110 give width
        ' 100.
        Dim w As Integer = InspectionEngine.InspectionParamsList(NO).rect2_r - InspectionEngine.InspectionParamsList(NO).rect2_l
        Dim h As Integer = InspectionEngine.InspectionParamsList(NO).rect2_b - InspectionEngine.InspectionParamsList(NO).rect2_t

        ' InspectionForm opens at this dialog's position, clamped so it stays on a screen.
        My.Forms.InspectionForm.Location = InspectionEngine.ClampPointToScreens(Me.Location, Me.Size)
        My.Forms.InspectionForm.CropSourceImage(New Rectangle(l, t, w, h))
        My.Forms.FrmMain.PanelsEnable(False)
        My.Forms.InspectionForm.Show(Me)
    End Sub

    Private Sub al360_chkManual_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles al360_chkManual.CheckedChanged
        al360_btnSettings.Enabled = al360_chkManual.Checked
        If Me.Visible = True Then
            ' Changes are pushed only while the dialog is shown, and then entry 0 is flagged as
            ' pending alignment.
            InspectionEngine.InspectionParamsList(0).AlignmentPending = True
            InspectionEngine.UpdateAlignmentVisibility(My.Forms.FrmMain, Me)
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Call InspectionEngine.UpdateAlignmentVisibility(My.Forms.FrmMain, Me)
        Call UpdateDetailsText()
        ' Hide rather than Close keeps the form and its control values for the next time it is
        ' shown.
        Me.Hide()
    End Sub

    Friend Sub UpdateDetailsText()
        My.Forms.FrmMain.lblExtAlgnDetails.Text = rdoMethods(method).Text
    End Sub

    Private Sub rdoSingle2D_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoPlural2D.CheckedChanged, rdoSingle360.CheckedChanged, rdoSingle2D.CheckedChanged, rdoPlural360.CheckedChanged
        ' The handler builds the array itself if it is still Nothing, so it works even if it fires
        ' before InitRadioButtons.
        If IsNothing(rdoMethods) Then
            rdoMethods = New RadioButton() {rdoSingle360, rdoPlural360, rdoSingle2D, rdoPlural2D}
        End If

        ' The selection marker sits 5 pixels left of the chosen button.
        pctselect.Left = rdoMethods(method).Left - 5

        Select Case method
            Case 0, 1
                grb360.Enabled = True
                grb2D.Enabled = False

                If method = 0 Then
                    al360_chkKosuu.Enabled = False
                    al360_chkKosuu.Checked = True
                    ' Setting Checked above can run al360_chkKosuu_CheckedChanged, which enables
                    ' the count box, so it is disabled afterwards.
                    al360_nudKosuu.Enabled = False
                    al360_nudKosuu.Value = 1
                Else
                    al360_chkKosuu.Enabled = True
                    al360_nudKosuu.Enabled = True
                End If
            Case 2, 3
                grb360.Enabled = False
                grb2D.Enabled = True

                If method = 2 Then
                    al2D_chkKosuu.Enabled = False
                    al2D_chkKosuu.Checked = True
                    ' Same order as the 360 case: disable after Checked is set.
                    al2D_nudKosuu.Enabled = False
                    al2D_nudKosuu.Value = 1
                Else
                    al2D_chkKosuu.Enabled = True
                    al2D_nudKosuu.Enabled = True
                End If

        End Select

        If Me.Visible = True Then
            InspectionEngine.UpdateAlignmentVisibility(My.Forms.FrmMain, Me)
        End If

    End Sub

    Private Sub al2D_chkManual_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles al2D_chkManual.CheckedChanged
        If Me.Visible = True Then
            InspectionEngine.UpdateAlignmentVisibility(My.Forms.FrmMain, Me)
        End If
    End Sub

    Private Sub al2D_chkKosuu_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles al2D_chkKosuu.CheckedChanged
        al2D_nudKosuu.Enabled = al2D_chkKosuu.Checked
        ' Count and coincidence inputs are mutually exclusive: exactly one of them is enabled.
        al2D_cboConincidence.Enabled = Not al2D_chkKosuu.Checked
    End Sub

    Private Sub al360_chkKosuu_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles al360_chkKosuu.CheckedChanged
        al360_nudKosuu.Enabled = al360_chkKosuu.Checked
        ' Same exclusive switch as the 2D group.
        al360_cboConincidence.Enabled = Not al360_chkKosuu.Checked
    End Sub


End Class
