Imports System.Reflection

''' <summary>
''' "Apply to all frames" dialog (btnApplyToAllWaku). The caller shows only the group of the
''' method tab in use, calls StoreEditorToParams, sets the source frame (NudWaku_BunkatsuTaishou) and its
''' size (nudWakuSize_W/H), then calls ListTargets and shows the form modeless. Apply copies the
''' checked settings of the source frame to every checked target frame. While chkWakuSelect is
''' checked, a click on a frame in the main picture toggles that frame as a target (ToggleTarget)
''' instead of selecting it.
''' </summary>
Public Class frmParCopyAll

    ' KensaPar field name prefixes copied by each group.
    Private Shared ReadOnly ColorFields As String() = {"kenshutuhoushiki_", "kensataishou_", "pixelkyoyou_", "txtTole", "txtNGStr", "matchlevel", _
        "shiteishoku_", "rdo_small_", "nudjudgdetec_", "chkjudgblob_", "nudjudgblob_", "chkcount", "nudcount", "compmode_"}
    Private Shared ReadOnly MeasFields As String() = {"da_"}
    Private Shared ReadOnly KeisuuFields As String() = {"pr_rdoprof_", "pr_chkKandoAuto", "pr_cboKando", "pr_method", "pr_cboBaratsuki", _
        "pr_chkCounts", "pr_chkBaratsuki", "pr_chkPitch", "pr_txtPitch", "pr_txtCount"}
    Private Shared ReadOnly ProfilerFields As String() = {"pr_rdoT_", "pr_txtT_", "pr_txtL_", "pr_rdoP_"}
    Private Shared ReadOnly ButsuFields As String() = {"kb_"}
    Private Shared ReadOnly BarQrOcrFields As String() = {"cr_"}
    Private Shared ReadOnly OCRProFields As String() = {"ocr_"}

    Private Function SourceIndex() As Integer
        Return CInt(NudWaku_BunkatsuTaishou.Value) - 1
    End Function

    ''' <summary>
    ''' Stores the main form's controls into the current frame's parameters, so the copy starts
    ''' from what the editor shows.
    ''' </summary>
    Friend Sub StoreEditorToParams()
        With My.Forms.FrmMain
            If .SelectedFrameIndex >= 0 AndAlso .SelectedFrameIndex <= UBound(InspectionEngine.InspectionParamsList) Then
                InspectionEngine.CaptureFormToParams(My.Forms.FrmMain, .SelectedFrameIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists every frame as a target, all checked except the source frame.
    ''' </summary>
    Friend Sub ListTargets()
        Dim src As Integer = SourceIndex()
        lstTargets.Items.Clear()
        For i As Integer = 0 To UBound(InspectionEngine.InspectionParamsList)
            lstTargets.Items.Add("[" & Format(i + 1, "000") & "] " & InspectionEngine.InspectionParamsList(i).kensamei, i <> src)
        Next
        ShowTargets()
    End Sub

    ''' <summary>
    ''' Toggles frame index as a target; the source frame cannot be a target.
    ''' </summary>
    Friend Sub ToggleTarget(ByVal index As Integer)
        If index < 0 OrElse index >= lstTargets.Items.Count OrElse index = SourceIndex() Then Exit Sub
        lstTargets.SetItemChecked(index, Not lstTargets.GetItemChecked(index))
    End Sub

    Private Sub lstTargets_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstTargets.ItemCheck
        If e.Index = SourceIndex() Then e.NewValue = CheckState.Unchecked
        ' The new state is applied only after this event, so the drawing is queued.
        If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf ShowTargets))
    End Sub

    ''' <summary>
    ''' Draws the target frames on the master picture in the selected-frame colour.
    ''' </summary>
    Private Sub ShowTargets()
        Dim n As Integer = InspectionEngine.InspectionParamsList.Length
        If lstTargets.Items.Count <> n Then Exit Sub
        Dim flags(n - 1) As Boolean
        For i As Integer = 0 To n - 1
            flags(i) = lstTargets.GetItemChecked(i)
        Next
        My.Forms.FrmMain.DrawWakuRectangles(False, flags, False, True)
    End Sub

    ''' <summary>
    ''' Changing the source frame here selects it on the main form too, which refreshes the size
    ''' boxes through SetCurrentWaku.
    ''' </summary>
    Private Sub NudWaku_BunkatsuTaishou_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NudWaku_BunkatsuTaishou.ValueChanged
        If Not Me.Visible Then Exit Sub
        With My.Forms.FrmMain
            If .nudKensaWakuBangou.Value <> NudWaku_BunkatsuTaishou.Value AndAlso NudWaku_BunkatsuTaishou.Value <= .nudKensaWakuBangou.Maximum Then
                .nudKensaWakuBangou.Value = NudWaku_BunkatsuTaishou.Value
                .SetCurrentWaku(SourceIndex())
                ListTargets()
            End If
        End With
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim src As Integer = SourceIndex()
        If src < 0 OrElse src > UBound(InspectionEngine.InspectionParamsList) Then Exit Sub
        ' The editor may have changed since the dialog opened.
        StoreEditorToParams()

        Dim groups As New List(Of String())
        If grbColor.Visible AndAlso chkColor.Checked Then groups.Add(ColorFields)
        If grbMeas.Visible AndAlso chkMeas.Checked Then groups.Add(MeasFields)
        If grbProfile.Visible Then
            Dim profSelected As Boolean = False
            If pr_grbKeisuu.Visible AndAlso chkKeisuu.Checked Then groups.Add(KeisuuFields) : profSelected = True
            If pr_grbProfiler.Visible AndAlso chkProfiler.Checked Then groups.Add(ProfilerFields) : profSelected = True
            ' The profile settings shared by both sub-tabs go with either of them.
            If profSelected Then groups.Add(New String() {"pr_"})
        End If
        If grbButsu.Visible AndAlso chkButsu.Checked Then groups.Add(ButsuFields)
        If grbBarQrOcr.Visible AndAlso chkBarQrOcr.Checked Then groups.Add(BarQrOcrFields)
        If grbOCRPro.Visible AndAlso chkOCRPro.Checked Then groups.Add(OCRProFields)

        If groups.Count = 0 And Not chkWakuSize.Checked Then Exit Sub
        If MessageBox.Show("Apply the settings of frame " & (src + 1).ToString & " to the checked frames?", "Apply to all frames", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Dim source As KensaPar = InspectionEngine.InspectionParamsList(src)
        Dim keisuuOnly As Boolean = groups.Contains(KeisuuFields) And Not groups.Contains(ProfilerFields)
        Dim profilerOnly As Boolean = groups.Contains(ProfilerFields) And Not groups.Contains(KeisuuFields)
        For i As Integer = 0 To Math.Min(lstTargets.Items.Count, InspectionEngine.InspectionParamsList.Length) - 1
            If i = src OrElse Not lstTargets.GetItemChecked(i) Then Continue For
            Dim target As KensaPar = InspectionEngine.InspectionParamsList(i)
            If groups.Count > 0 Then
                For Each prefixes As String() In groups
                    ' The shared pr_ entry must not carry the sub-tab that was not chosen.
                    If prefixes.Length = 1 AndAlso prefixes(0) = "pr_" Then
                        If keisuuOnly Then
                            CopyFields(source, target, prefixes, ProfilerFields)
                        ElseIf profilerOnly Then
                            CopyFields(source, target, prefixes, KeisuuFields)
                        Else
                            CopyFields(source, target, prefixes, Nothing)
                        End If
                    Else
                        CopyFields(source, target, prefixes, Nothing)
                    End If
                Next
                ' The settings only take effect with the same inspection method.
                target.inspmode = source.inspmode
            End If
            If chkWakuSize.Checked Then
                ' The size counts both edges, as on the main form: width 10 from left 10 ends at 19.
                target.waku_right = Math.Min(target.waku_left + CInt(nudWakuSize_W.Value) - 1, InspectionEngine.ImageSize.Width - 1)
                target.waku_bottom = Math.Min(target.waku_top + CInt(nudWakuSize_H.Value) - 1, InspectionEngine.ImageSize.Height - 1)
            End If
            ' The inspection mask of the frame is rebuilt on its next use.
            target.AlignmentEnabled = True
        Next
        InspectionEngine.IsEditing = True
        ShowTargets()
    End Sub

    ''' <summary>
    ''' Copies the public fields of KensaPar whose names start with one of prefixes, except those
    ''' starting with one of excluded. Arrays are copied, not shared.
    ''' </summary>
    Private Shared Sub CopyFields(ByVal source As KensaPar, ByVal target As KensaPar, ByVal prefixes As String(), ByVal excluded As String())
        For Each f As FieldInfo In GetType(KensaPar).GetFields(BindingFlags.Public Or BindingFlags.Instance)
            If Not StartsWithAny(f.Name, prefixes) Then Continue For
            If Not IsNothing(excluded) AndAlso StartsWithAny(f.Name, excluded) Then Continue For
            Dim value As Object = f.GetValue(source)
            If TypeOf value Is Array Then value = CType(value, Array).Clone()
            f.SetValue(target, value)
        Next
    End Sub

    Private Shared Function StartsWithAny(ByVal name As String, ByVal prefixes As String()) As Boolean
        For Each p As String In prefixes
            If name.StartsWith(p, StringComparison.Ordinal) Then Return True
        Next
        Return False
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing only hides the form, since the main form reads its controls on every frame change.
    ''' The main picture goes back to its normal frame display.
    ''' </summary>
    Private Sub frmParCopyAll_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
            chkWakuSelect.Checked = False
            With My.Forms.FrmMain
                .btnApplyToAllWaku.Enabled = True
                .SelectWaku(CInt(.nudKensaWakuBangou.Value) - 1, False)
                If .chkDispAllWaku.Checked Then .DrawWakuRectangles(True, Nothing, False, True)
            End With
        End If
    End Sub

End Class
