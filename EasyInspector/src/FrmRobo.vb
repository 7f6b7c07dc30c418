Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Point list of the EI ROBO editions: one row per command (Move Axes, Test, Master, Wait,
''' Digital output, Message, Go Origin, END) in the tab-separated layout of frmStgPtsCmd
''' (command, empty, X, Y, Z, comment). Rows are made and edited in frmStgPtsCmd, run in order
''' by RunPointList (also F12 on the main form) and kept in a .seq file as a Model (delay and the
''' grid text). tgt_robo picks the stage that frmStgPtsCmd drives: 0 StageControlForm (EI ROBO
''' - F), 1 StageManagerForm (EI ROBO - O); any other value moves nothing.
''' </summary>
Public Class FrmRobo

    Friend tgt_robo As Integer = -1
    Private stopRequested As Boolean
    Private running As Boolean

    ''' <summary>
    ''' Sets up the grid and the command list. Returns 0.
    ''' </summary>
    Friend Function SetUpGrid() As Integer
        If dgvPos.Columns.Count = 0 Then
            Dim headers As String() = {"Command", "", "X", "Y", "Z", "Comment"}
            For i As Integer = 0 To headers.Length - 1
                dgvPos.Columns.Add("col" & i.ToString, headers(i))
                dgvPos.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            dgvPos.Columns(1).Width = 20
            dgvPos.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        If cboCommand.Items.Count = 0 Then
            cboCommand.Items.AddRange(New Object() {"Move Axes", "Test", "Master", "Wait", "Digital output", "Message", "Go Origin", "END"})
            cboCommand.SelectedIndex = 0
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Runs the rows from the top until an END row or the last row. Returns 0 when all rows ran,
    ''' -1 when a row failed or Stop was pressed.
    ''' </summary>
    Friend Function RunPointList() As Integer
        If running Or dgvPos.Rows.Count = 0 Then Return -1
        If Not IsNumeric(txtDelay_ms.Text) Then
            MsgBox("The delay is not a number.", MsgBoxStyle.Exclamation)
            Return -1
        End If
        running = True
        stopRequested = False
        btnRun.Enabled = False
        Try
            For r As Integer = 0 To dgvPos.Rows.Count - 1
                dgvPos.ClearSelection()
                dgvPos.Rows(r).Selected = True
                dgvPos.CurrentCell = dgvPos.Item(0, r)
                Application.DoEvents()
                If stopRequested Then Return -1
                Dim rowText As String = My.Forms.frmStgPtsCmd.GetRowsAsText(dgvPos, r, r)
                If rowText.StartsWith("END") Then Exit For
                If My.Forms.frmStgPtsCmd.ExecuteRowCommand(rowText) < 0 Then
                    MsgBox("The command of row " & (r + 1).ToString & " failed.", MsgBoxStyle.Exclamation)
                    Return -1
                End If
            Next
            Return 0
        Finally
            running = False
            btnRun.Enabled = True
        End Try
    End Function

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        RunPointList()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        stopRequested = True
    End Sub

    ''' <summary>
    ''' The editor's caption is its command; the comment label says what the comment holds.
    ''' </summary>
    Private Sub PrepareEditor(ByVal command As String)
        With My.Forms.frmStgPtsCmd
            .InitializeBitLabels()
            .Text = command
            Select Case command
                Case "Master" : .lblComment.Text = "Master image"
                Case "Wait" : .lblComment.Text = "Wait [ms]"
                Case "Digital output" : .lblComment.Text = "Output bits"
                Case "Message" : .lblComment.Text = "Message"
                Case "Go Origin" : .lblComment.Text = "Axes"
                Case Else : .lblComment.Text = "Comment"
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Adds a row after the selected one. END needs no settings; the other commands are set in
    ''' frmStgPtsCmd, whose Add button inserts rows while it is open and whose OK adds the last
    ''' one.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        If cboCommand.SelectedIndex < 0 Then Exit Sub
        Dim command As String = cboCommand.Text
        If command = "END" Then
            My.Forms.frmStgPtsCmd.PasteRows(dgvPos, "END" & vbTab & vbTab & vbTab & vbTab & vbTab, My.Forms.frmStgPtsCmd.GetCurrentRowIndex(dgvPos), False)
            Exit Sub
        End If
        PrepareEditor(command)
        With My.Forms.frmStgPtsCmd
            .txtComment.Text = ""
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                .PasteRows(dgvPos, .BuildRowString(), .GetCurrentRowIndex(dgvPos), False)
            End If
        End With
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If dgvPos.CurrentCell Is Nothing Then Exit Sub
        Dim r As Integer = dgvPos.CurrentCell.RowIndex
        Dim rowText As String = My.Forms.frmStgPtsCmd.GetRowsAsText(dgvPos, r, r)
        If rowText.StartsWith("END") Then Exit Sub
        With My.Forms.frmStgPtsCmd
            ' LoadRowIntoForm sets the caption from the row's command.
            .LoadRowIntoForm(rowText)
            PrepareEditor(.Text)
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                .PasteRows(dgvPos, .BuildRowString(), r, True)
            End If
        End With
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgvPos.CurrentCell Is Nothing Then Exit Sub
        dgvPos.Rows.RemoveAt(dgvPos.CurrentCell.RowIndex)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim fname As String = StdUtilities.MakeFName("Save the point list", "", "SEQ")
        If fname = "" Then Exit Sub
        Dim m As New Model
        m.txtdelay_ms = txtDelay_ms.Text
        If dgvPos.Rows.Count > 0 Then m.GridText = My.Forms.frmStgPtsCmd.GetRowsAsText(dgvPos, 0, dgvPos.Rows.Count - 1)
        Try
            Dim ser As New XmlSerializer(GetType(Model))
            Using fs As New FileStream(fname, FileMode.Create)
                ser.Serialize(fs, m)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim fname As String = StdUtilities.GetFName("Open a point list", "", "SEQ")
        If fname = "" Then Exit Sub
        Dim m As Model
        Try
            Dim ser As New XmlSerializer(GetType(Model))
            Using fs As New FileStream(fname, FileMode.Open, FileAccess.Read)
                m = CType(ser.Deserialize(fs), Model)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        txtDelay_ms.Text = m.txtdelay_ms
        dgvPos.Rows.Clear()
        If m.GridText <> "" Then My.Forms.frmStgPtsCmd.PasteRows(dgvPos, m.GridText, -1, False)
    End Sub

    ''' <summary>
    ''' The stage of the edition: StageControlForm (tgt_robo 0) or StageManagerForm (1), whose own
    ''' Close hides it again.
    ''' </summary>
    Private Sub btnStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStage.Click
        If tgt_robo = 0 Then
            My.Forms.StageControlForm.Show(Me)
        ElseIf tgt_robo = 1 Then
            My.Forms.StageManagerForm.Show(Me)
        End If
    End Sub

    ''' <summary>
    ''' The digital I/O of the edition: the HUSB-DIO464 board window (frmDIO_H) for EI ROBO - F; EI
    ''' ROBO - O has its I/O on the stage controller's window.
    ''' </summary>
    Private Sub btnIO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIO.Click
        If tgt_robo = 0 Then
            My.Forms.frmDIO_H.Show(Me)
        ElseIf tgt_robo = 1 Then
            My.Forms.StageManagerForm.Show(Me)
        End If
    End Sub

    ''' <summary>
    ''' The list stays available for F12 and the next showing; closing only hides it.
    ''' </summary>
    Private Sub FrmRobo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            stopRequested = True
            Me.Hide()
        End If
    End Sub

End Class
