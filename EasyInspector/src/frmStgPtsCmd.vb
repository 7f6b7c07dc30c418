''' <summary>
''' Edits and runs single commands of a stage position table, where a command row is a tab-separated
''' string: field 0 is a three-letter code, fields 2 to 4 are X, Y and Z values, and field 5 is a
''' parameter text. LoadRowIntoForm parses a row into the text boxes and sets the form caption to
''' the long command name. The caption then decides which settings group is visible, what
''' BuildRowString emits, what CheckCmd validates and what ExecuteRowCommand does. Motion and output
''' calls go to one of two stage forms, chosen by FrmRobo.tgt_robo being 0 or 1, and axis calls are
''' followed by one ExecuteMove call. The OK and Close buttons hide the form, and Add pastes the
''' rebuilt row into FrmRobo.dgvPos.
''' </summary>
Public Class frmStgPtsCmd
    ''' <summary>
    ''' Sixteen LED labels indexed by bit number: 0 to 7 are port 0 and 8 to 15 are port 1. The
    ''' array stays empty until SetArrayOfLabel fills it.
    ''' </summary>
    Private bitLabels(15) As Label
    '
    Friend _xAxisIndex As Integer = 0
    Friend _yAxisIndex As Integer = 1
    Friend _zAxisIndex As Integer = 2
    '
    Private masterFolder As String
    '
    '--------------------------------------------------------------------------------------------------------
    '	Execute the position adjustment command set in this form
    '
    '	Input
    '       rowText     String that contains the command
    '--------------------------------------------------------------------------------------------------------
    Friend Function ExecuteRowCommand(ByVal rowText As String) As Integer
        ' Any row beginning with "END" (for example "END" or "ENDX") does nothing and returns 0. A
        ' non-empty row shorter than three characters goes on to LoadRowIntoForm.
        If rowText.Length >= 3 AndAlso rowText.Substring(0, 3) = "END" Then
            '
        ElseIf rowText = "" Then
            ' An empty row reports -1 to the caller after the message.
            MsgBox("rowstr is empty.", MsgBoxStyle.Exclamation)
            Return -1
        Else
            '
            LoadRowIntoForm(rowText)
            '
            Try
                ' LoadRowIntoForm has just set the caption, so dispatch uses the long name. An
                ' undefined code leaves the caption "", matches no case and returns 0.
                Select Case Text
                    '
                    '-------------------------------- Test --------------------------------
                    '
                    Case "Test"
                        '
                        If txtAddrX.Text <> "" Then
                            ' An empty box leaves that axis out. Non-numeric text makes CLng
                            ' throw, which the Catch turns into -1.
                            MoveAxis(_xAxisIndex, CLng(txtAddrX.Text))
                        End If
                        If txtAddrY.Text <> "" Then
                            MoveAxis(_yAxisIndex, CLng(txtAddrY.Text))
                        End If
                        If txtAddrZ.Text <> "" Then
                            ' After the per-axis calls, ExecuteMove runs and the thread sleeps
                            ' FrmRobo.txtDelay_ms milliseconds. The result of RunInspection(0) is
                            ' then returned instead of 0, so only Test passes on a result from
                            ' elsewhere.
                            MoveAxis(_zAxisIndex, CLng(txtAddrZ.Text))
                        End If
                        '
                        Call ExecuteMove()
                        '
                        System.Threading.Thread.Sleep(CInt(FrmRobo.txtDelay_ms.Text))
                        '
                        Return FrmMain.RunInspection(0)
                    '
                    '-------------------------------- Master --------------------------------
                    '
                    Case "Master"
                        '
                        If System.IO.File.Exists(txtComment.Text) = True Then
                            '
                            FrmNoCamMode.txtNCMaster.Text = txtComment.Text
                            ' FrmNoCamMode gets the full path, while FrmMain's folder and image
                            ' boxes get the path passed through the StdUtilities helpers with "\"
                            ' as the separator.
                            FrmMain.txtWakuFolder.Text = StdUtilities.DeleteStrAfterCharX(txtComment.Text, "\")
                            '
                            If FrmMain.OpenMasterAndSettings(txtComment.Text) <> 0 Then
                                ' When OpenMasterAndSettings returns nonzero, the two boxes above
                                ' are already updated but txtMasterGazou is not.
                                Return -1
                            End If
                            '
                            FrmMain.txtMasterGazou.Text = _
                                StdUtilities.DeleteStrBeforeCharX(txtComment.Text, "\")
                            ' Puts the caret after the last character of the name.
                            FrmMain.txtMasterGazou.SelectionStart = _
                                Len(FrmMain.txtMasterGazou.Text)
                        Else
                            ' A missing master file fails with -1 and no message here; CheckCmd
                            ' gives the message when editing.
                            Return -1
                        End If
                    '
                    '-------------------------------- Wait --------------------------------
                    '
                    Case "Wait"
                        '
                        System.Threading.Thread.Sleep(CInt(txtComment.Text))
                    '
                    '-------------------------------- Digital output --------------------------------
                    '
                    Case "Digital output"
                        '
                        If FrmRobo.tgt_robo = 0 Then
                            '
                            frmDIO_H.WriteBitString(txtComment.Text)
                        ElseIf FrmRobo.tgt_robo = 1 Then
                            '
                            StageManagerForm.SetOutputBits(txtComment.Text)
                        End If
                    '
                    '-------------------------------- Message --------------------------------
                    '
                    Case "Message"
                        '
                        MsgBox(txtComment.Text, MsgBoxStyle.Exclamation, "Message")
                    '
                    '-------------------------------- Move Axes --------------------------------
                    '
                    Case "Move Axes"
                        '
                        If txtAddrX.Text <> "" Then
                            ' Same motion sequence as Test, but with no delay and no inspection;
                            ' the result is 0 unless an exception occurs.
                            MoveAxis(_xAxisIndex, CLng(txtAddrX.Text))
                        End If
                        If txtAddrY.Text <> "" Then
                            MoveAxis(_yAxisIndex, CLng(txtAddrY.Text))
                        End If
                        If txtAddrZ.Text <> "" Then
                            MoveAxis(_zAxisIndex, CLng(txtAddrZ.Text))
                        End If
                        '
                        Call ExecuteMove()
                    '
                    '-------------------------------- Go Origin --------------------------------
                    '
                    Case "Go Origin"
                        '
                        If txtComment.Text.IndexOf("X") >= 0 Then
                            ' Axes are chosen by capital letters anywhere in the text: "XZ" homes
                            ' X and Z but not Y. IndexOf is case-sensitive, so "x" homes nothing.
                            MoveAxisToOrigin(_xAxisIndex)
                        End If
                        If txtComment.Text.IndexOf("Y") >= 0 Then
                            MoveAxisToOrigin(_yAxisIndex)
                        End If
                        If txtComment.Text.IndexOf("Z") >= 0 Then
                            MoveAxisToOrigin(_zAxisIndex)
                        End If
                        '
                        Call ExecuteMove()
                End Select
                '
            Catch ex As Exception
                ' Parse, motion and file errors all end up here, are shown and return -1.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Return -1
            End Try
        End If
        '
        Return 0
    End Function
    '
    '--------------------------------------------------------------------------------------------------------
    '	Move an axis with the specified coordinate
    '
    '	Input
    '       axis        The target axis
    '       position    The target coordinate value
    '
    '	Output
    '       Return value. 0=OK
    '--------------------------------------------------------------------------------------------------------
    Friend Function MoveAxis(ByVal axis As Integer, ByVal position As Long) As Integer
        ' Routes by tgt_robo: 0 goes to StageControlForm.MoveAxisToTarget and 1 to
        ' StageManagerForm.MoveAxisOffset. Any other value sends nothing.
        If FrmRobo.tgt_robo = 0 Then
            StageControlForm.MoveAxisToTarget(axis, position)
        ElseIf FrmRobo.tgt_robo = 1 Then
            StageManagerForm.MoveAxisOffset(axis, position)
        End If
    End Function
    '
    Friend Function MoveAxisToOrigin(ByVal axis As Integer) As Integer
        ' Homing uses the same routing: PulseAxisCommand for tgt_robo 0 and HomeAxis for 1.
        If FrmRobo.tgt_robo = 0 Then
            StageControlForm.PulseAxisCommand(axis)
        ElseIf FrmRobo.tgt_robo = 1 Then
            StageManagerForm.HomeAxis(axis)
        End If
    End Function
    '
    Friend Function ExecuteMove() As Integer
        ' Called once after all per-axis calls of a command. For tgt_robo 1 it calls
        ' Position_move_wait; for 0 it calls RefreshAxisStatus.
        If FrmRobo.tgt_robo = 0 Then
            StageControlForm.RefreshAxisStatus()
        ElseIf FrmRobo.tgt_robo = 1 Then
            StageManagerForm.Position_move_wait()
        End If
    End Function
    '
    Friend Function GetRowsAsText(ByVal grid As DataGridView, ByVal firstRow As Integer, _
                            ByVal lastRow As Integer) As String
        ' Builds text in the layout PasteRows reads: cells joined by tabs and rows ending in CRLF.
        ' For two columns holding "MOV","5" and "WAI",Nothing, the result is
        ' "MOV<tab>5<CRLF>WAI<tab>", plus a CRLF if that second row is not the grid's last.
        Dim CopiedText As String = ""
        Dim r As Integer
        For r = firstRow To lastRow
            Dim c As Integer
            For c = 0 To grid.Columns.Count - 1
                '
                If IsNothing(grid.Item(c, r).Value) = False Then
                    ' A cell that is Nothing adds no text but still gets its tab, so later columns
                    ' keep their positions.
                    CopiedText &= grid.Item(c, r).Value.ToString
                End If
                '
                If c < grid.Columns.Count - 1 Then
                    CopiedText &= vbTab
                End If
            Next
            '
            If r = grid.Rows.Count - 1 Then Exit For
            CopiedText &= vbCrLf
        Next
        '
        Return CopiedText
    End Function
    '
    '-----------------------------------------------------------------------------------------------------------------------
    '	Paste the data to the grid from the specified row on.
    '
    '	Input
    '       grid            The target grid
    '       data            Data to paste. The data should consist of returns and rows/columns separated by tabs
    '       startRow        Row number to start importing the data
    '       overwrite       If True, overwrite the selected cells. If False, insert a new row before the selected row and import the data there.
    '-----------------------------------------------------------------------------------------------------------------------
    Friend Sub PasteRows(ByVal grid As DataGridView, ByVal data As String, ByVal startRow As Integer, ByVal overwrite As Boolean)
        Try
            Dim current_row As Integer
            ' A negative startRow means "use the current cell". With no current cell on a
            ' non-empty grid the paste is refused; on an empty grid GetCurrentRowIndex gives 0.
            If startRow < 0 Then
                If grid.CurrentCell Is Nothing And grid.Rows.Count > 0 Then
                    MsgBox("No row selected.", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    current_row = GetCurrentRowIndex(grid)
                End If
            Else
                current_row = startRow
            End If
            '
            If overwrite = False Then
                ' Insert mode places rows after the reference row: reference row 3 makes the first
                ' new row index 4.
                current_row += 1
            End If
            '
            If String.IsNullOrEmpty(data) Then
                MsgBox("No data to paste", MsgBoxStyle.Information)
                Exit Sub
            End If
            '
            data = data.Replace(vbCrLf, vbLf)
            data = data.Replace(vbCr, vbLf)
            data = data.TrimEnd(CChar(vbLf))
            '
            Dim rows As String() = data.Split(CChar(vbLf))
            '
            Dim selected_con As Integer = current_row
            Dim row As String
            For Each row In rows
                Dim cells As String() = row.Split(CChar(vbTab))
                If cells.Length <> grid.ColumnCount Then
                End If
                '
                If overwrite = False Then
                    ' Inside the grid a row is inserted at current_row. Past the end a row is
                    ' appended and current_row is reset to its index. For example, on an empty
                    ' grid current_row 1 becomes 0.
                    If current_row < grid.RowCount Then
                        grid.Rows.Insert(current_row, 1)
                    Else
                        grid.Rows.Add()
                        current_row = grid.RowCount - 1
                    End If
                    '
                    grid.CurrentCell = grid.Item(0, current_row)
                End If
                '
                Dim r As DataGridViewRow = grid.Rows(current_row)
                Dim c As Integer
                ' Each grid column takes the field with the same index. A line with fewer tab
                ' fields than columns throws IndexOutOfRange into the Catch, and extra fields are
                ' ignored.
                For c = 0 To r.Cells.Count - 1
                    r.Cells(c).Value = cells(c)
                Next
                current_row += 1
            Next
            '
            If Not IsNothing(grid.CurrentCell) Then
                ' Selects rows from the first destination row to the current cell's row. With
                ' reference row 3 and two pasted lines in insert mode, rows 4 and 5 are inserted
                ' and selected. In overwrite mode CurrentCell is not moved, so the range depends
                ' on where it already was.
                For c As Integer = selected_con To grid.CurrentCell.RowIndex
                    grid.Rows(c).Selected = True
                Next
            End If
        Catch ex As Exception
            ' Rows written before the error stay in the grid.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    '
    Friend Function GetCurrentRowIndex(ByVal grid As DataGridView) As Integer
        ' With no current cell the result is row 0, so pastes into an empty grid start at the top.
        If grid.CurrentCell Is Nothing Then Return 0
        '
        Return grid.CurrentCell.RowIndex
    End Function
    '
    '------------------------------------------------------------------------------------------
    '	Set the data included in the string to the form
    '
    '	Input
    '       rowText     The string that contains the data
    '------------------------------------------------------------------------------------------
    Friend Function LoadRowIntoForm(ByVal rowText As String) As Integer
        ' Fields are trimmed of spaces, CR, LF and tabs at both ends. At least six tab fields are
        ' needed, and field 1 is not read; fewer fields throw out of this function.
        Dim halftab_remove As Char() = {CChar(" "), CChar(vbCr), CChar(vbLf), CChar(vbTab)}
        Dim words As String() = rowText.Split(CChar(vbTab))
        '
        txtAddrX.Text = words(2).Trim(halftab_remove)
        txtAddrY.Text = words(3).Trim(halftab_remove)
        txtAddrZ.Text = words(4).Trim(halftab_remove)
        txtComment.Text = words(5).Trim(halftab_remove)
        '
        Select Case words(0).Trim(halftab_remove)
            '
            Case "TES"
                ' Setting the caption raises TextChanged, which shows the settings group for the
                ' command.
                Text = "Test"
            '
            Case "MAS"
                Text = "Master"
            '
            Case "WAI"
                Text = "Wait"
            '
            Case "D/O"
                Text = "Digital output"
                ' Fills the label array on first use when InitializeBitLabels has not run yet.
                If bitLabels(0) Is Nothing Then
                    SetArrayOfLabel()
                End If
                For i As Integer = 0 To 15
                    ' Field 5 is read right to left: character 15 - i is bit i, so the leftmost
                    ' character is bit 15. "0000000000000011" makes bits 0 and 1 red and the rest
                    ' blue. Fewer than 16 characters throws, and any character other than 1, 0 or
                    ' - leaves that label's color as it was.
                    Select Case words(5).Trim(halftab_remove).Substring(15 - i, 1)
                        Case "1"
                            bitLabels(i).BackColor = Color.OrangeRed
                        Case "0"
                            bitLabels(i).BackColor = Color.RoyalBlue
                        Case "-"
                            bitLabels(i).BackColor = Color.Gray
                    End Select
                Next
            '
            Case "MES"
                Text = "Message"
            '
            Case "MOV"
                Text = "Move Axes"
            '
            Case "ORG"
                Text = "Go Origin"
                ' The check boxes mirror which letters the parameter contains, so BuildRowString
                ' rebuilds the same letters in X, Y, Z order.
                chkOrgX.Checked = txtComment.Text.IndexOf("X") >= 0
                chkOrgY.Checked = txtComment.Text.IndexOf("Y") >= 0
                chkOrgZ.Checked = txtComment.Text.IndexOf("Z") >= 0
            '
            Case Else
                ' An undefined code clears the caption, which hides all three groups and makes
                ' ExecuteRowCommand and CheckCmd match nothing.
                Text = ""
                MessageBox.Show("Command:" & words(0) & " is not defined.")
        End Select
    End Function
    '
    '------------------------------------------------------------------------------------------
    '	Get a string from the form data
    '
    '	Output
    '       Return value    String
    '------------------------------------------------------------------------------------------
    Friend Function BuildRowString() As String
        Dim half_tab As Char() = {CChar(" "), CChar(vbCr), CChar(vbLf), CChar(vbTab)}
        Dim cmd As String = ""
        '
        Select Case Text
            Case "Test"
                cmd = "TES"
            '
            Case "Master"
                cmd = "MAS"
            '
            Case "Wait"
                cmd = "WAI"
            '
            Case "Digital output"
                cmd = "D/O"
                ' Rebuilds the parameter from the LED colors, bit 15 first, as the inverse of
                ' LoadRowIntoForm. Only bit 0 red with the rest blue gives "0000000000000001". A
                ' label of another color adds no character, so the string can be shorter than 16.
                ' bitLabels must already be filled.
                txtComment.Text = ""
                Dim c As Color
                '
                For i As Integer = 0 To 15
                    c = bitLabels(15 - i).BackColor
                    If c = Color.OrangeRed Then
                        txtComment.Text &= "1"
                    Else
                        If c = Color.RoyalBlue Then
                            txtComment.Text &= "0"
                        ElseIf c = Color.Gray Then
                            txtComment.Text &= "-"
                        End If
                    End If
                Next
            '
            Case "Message"
                cmd = "MES"
            '
            Case "Move Axes"
                cmd = "MOV"
            '
            Case "Go Origin"
                cmd = "ORG"
                ' The parameter is replaced by the checked axes in fixed order, so X and Z checked
                ' gives "XZ".
                txtComment.Text = ""
                If chkOrgX.Checked = True Then
                    txtComment.Text &= "X"
                End If
                If chkOrgY.Checked = True Then
                    txtComment.Text &= "Y"
                End If
                If chkOrgZ.Checked = True Then
                    txtComment.Text &= "Z"
                End If
        End Select
        '
        Dim values As String = ""
        ' Matches the field layout LoadRowIntoForm reads, with an empty field 1. MOV with 10, 20,
        ' 30 and no comment gives "MOV<tab><tab>10<tab>20<tab>30<tab>". An unknown caption gives
        ' an empty code.
        values = txtAddrX.Text & vbTab & txtAddrY.Text & vbTab & txtAddrZ.Text & vbTab _
            & txtComment.Text
        '
        Return cmd & vbTab & vbTab & values
    End Function
    '
    '------------------------------------------------------------------------------------------
    '	Set up the output bit LED labels
    '------------------------------------------------------------------------------------------
    Friend Sub InitializeBitLabels()
        ' Fills the label array ahead of any D/O row being loaded or built.
        SetArrayOfLabel()
    End Sub
    '
    '-------------------------------------------------------------------------------------------------
    '	Set the array of displayed labels for output bit LEDs, in the order of the bit number
    '-------------------------------------------------------------------------------------------------
    Private Sub SetArrayOfLabel()
        bitLabels(0) = Port0Bit0Label : bitLabels(1) = Port0Bit1Label
        bitLabels(2) = Port0Bit2Label : bitLabels(3) = Port0Bit3Label
        bitLabels(4) = Port0Bit4Label : bitLabels(5) = Port0Bit5Label
        bitLabels(6) = Port0Bit6Label : bitLabels(7) = Port0Bit7Label
        bitLabels(8) = Port1Bit0Label : bitLabels(9) = Port1Bit1Label
        bitLabels(10) = Port1Bit2Label : bitLabels(11) = Port1Bit3Label
        bitLabels(12) = Port1Bit4Label : bitLabels(13) = Port1Bit5Label
        bitLabels(14) = Port1Bit6Label : bitLabels(15) = Port1Bit7Label
    End Sub
    '
    '----------------------------------------------------------------------------------------------
    '	The caption is the command: its settings group (axes, output bits or origin axes) is shown
    '----------------------------------------------------------------------------------------------
    Private Sub frmStgPtsCmd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' Test and Move Axes share the axes group. Master, Wait, Message and unknown commands show
        ' none of the three groups.
        grbAxes.Visible = (Text = "Move Axes" Or Text = "Test")
        OutputBitsGroup.Visible = (Text = "Digital output")
        grbOrg.Visible = (Text = "Go Origin")
    End Sub
    '
    '----------------------------------------------------------------------------------------------
    '	Toggle the output bit LED color from gray->red->blue->gray when clicked
    '----------------------------------------------------------------------------------------------
    Private Sub lblPt07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Port0Bit0Label.Click, Port0Bit1Label.Click, Port0Bit2Label.Click, Port0Bit3Label.Click, Port0Bit4Label.Click, Port0Bit5Label.Click, Port0Bit6Label.Click, Port0Bit7Label.Click, Port1Bit0Label.Click, Port1Bit1Label.Click, Port1Bit2Label.Click, Port1Bit3Label.Click, Port1Bit4Label.Click, Port1Bit5Label.Click, Port1Bit6Label.Click, Port1Bit7Label.Click
        Dim l As Label = CType(sender, Label)
        ' Each click advances gray, red, blue, gray, matching the -, 1 and 0 characters used in
        ' D/O parameters.
        l.BackColor = NextColor(l.BackColor)
    End Sub
    '
    Private Function NextColor(ByVal current As Color) As Color
        Select Case current
            Case Color.Gray
                Return Color.OrangeRed
            Case Color.OrangeRed
                Return Color.RoyalBlue
            Case Color.RoyalBlue
                Return Color.Gray
            Case Else
        End Select
    End Function
    '
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hide keeps the form instance and its field values for the next use; the caller reads
        ' DialogResult.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
        frmMain.Activate()
    End Sub
    '
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' CheckCmd may rewrite the text boxes, for example normalizing numbers, before OK is set.
        If CheckCmd() <> 0 Then Exit Sub
        '
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        frmMain.Activate()
    End Sub
    '
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Uses the same selection rule as PasteRows: an empty grid is allowed. After validation,
        ' the rebuilt row is inserted after the current row.
        If FrmRobo.dgvPos.CurrentCell Is Nothing And FrmRobo.dgvPos.Rows.Count > 0 Then
            MsgBox("No row seletced.", MsgBoxStyle.Information)
            Exit Sub
        End If
        '
        If CheckCmd() <> 0 Then Exit Sub
        '
        PasteRows(FrmRobo.dgvPos, BuildRowString(), GetCurrentRowIndex(FrmRobo.dgvPos), False)
    End Sub
    '
    '----------------------------------------------------------------------------------------------------
    '	Check the input values
    '
    '	Output
    '       Return value    0=OK, -1=error
    '
    '----------------------------------------------------------------------------------------------------
    Private Function CheckCmd() As Integer
        Try
            Select Case Text
                '
                '-------------------------------- Test --------------------------------
                '
                Case "Test", "Move Axes"
                    ' Parsing and writing back normalizes each box: " 0012" becomes "12" and
                    ' "12.6" rounds to "13". Empty or non-numeric text throws into the Catch, so
                    ' validation needs all three axes even though execution skips empty boxes.
                    txtAddrX.Text = CStr(CLng(txtAddrX.Text))
                    txtAddrY.Text = CStr(CLng(txtAddrY.Text))
                    txtAddrZ.Text = CStr(CLng(txtAddrZ.Text))
                '
                '-------------------------------- Master --------------------------------
                '
                Case "Master"
                    If System.IO.File.Exists(txtComment.Text) = False Then
                        MsgBox("The specified master image does not exist.", MsgBoxStyle.Exclamation)
                        Return -1
                    End If
                '
                '-------------------------------- Wait --------------------------------
                '
                Case "Wait"
                    ' The value is normalized the same way, then anything under 100 ms is refused:
                    ' "50" fails and "250" passes.
                    txtComment.Text = CStr(CLng(txtComment.Text))
                    If CLng(txtComment.Text) < 100 Then
                        MsgBox("The wait time should me no less than 100.  The accuracy of the timer is about 100ms.", MsgBoxStyle.Exclamation)
                        Return -1
                    End If
                '
                '-------------------------------- Digital output --------------------------------
                '
                Case "Digital output"
                '
                '-------------------------------- Message --------------------------------
                '
                Case "Message"
                    ' Digital output, Go Origin and unknown commands pass without checks; Message
                    ' only needs non-empty text.
                    If txtComment.Text.Length = 0 Then
                        MsgBox("Input a message.", MsgBoxStyle.Exclamation)
                        Return -1
                    End If
            End Select
        Catch ex As Exception
            ' Parse failures from any case above end up here with the exception text appended.
            MsgBox("One of the input values is invalid." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Return -1
        End Try
        Return 0
    End Function
    '
    Private Sub btnSetX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetX.Click, btnSetY.Click, btnSetZ.Click
        ' One handler for the three Set buttons; the sender decides the axis and which text box
        ' receives the value.
        Dim axis As Integer
        Dim target As TextBox
        Dim manager As Boolean = FrmRobo.tgt_robo = 1
        ' The form is chosen by tgt_robo, as btnSetAll does, and each has its own axis numbers.
        If sender.Equals(btnSetX) Then
            axis = If(manager, StageManagerForm.AxisXIndex, StageControlForm.XAxisIndex) : target = txtAddrX
        ElseIf sender.Equals(btnSetY) Then
            axis = If(manager, StageManagerForm.AxisYIndex, StageControlForm.YAxisIndex) : target = txtAddrY
        Else
            axis = If(manager, StageManagerForm.AxisZIndex, StageControlForm.ZAxisIndex) : target = txtAddrZ
        End If
        If manager Then
            ' Writes the stage's current value for that axis into the box, overwriting any typed
            ' value.
            target.Text = CStr(StageManagerForm.QueryAxisValue(axis))
        Else
            target.Text = CStr(StageControlForm.ReadAxisPosition(axis))
        End If
    End Sub
    '
    Private Sub btnSetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetAll.Click
        ' Fills all three boxes from the same stage form as btnSetX_Click. A tgt_robo other than 0
        ' or 1 leaves them as they were.
        If FrmRobo.tgt_robo = 0 Then
            With StageControlForm
                txtAddrX.Text = CStr(.ReadAxisPosition(.XAxisIndex))
                txtAddrY.Text = CStr(.ReadAxisPosition(.YAxisIndex))
                txtAddrZ.Text = CStr(.ReadAxisPosition(.ZAxisIndex))
            End With
            '
        ElseIf FrmRobo.tgt_robo = 1 Then
            With StageManagerForm
                txtAddrX.Text = CStr(.QueryAxisValue(.AxisXIndex))
                txtAddrY.Text = CStr(.QueryAxisValue(.AxisYIndex))
                txtAddrZ.Text = CStr(.QueryAxisValue(.AxisZIndex))
            End With
        End If
    End Sub
    '
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        '
        masterFolder = FrmMain.txtWakuFolder.Text
        '
        Dim master_name As String = _
                StdUtilities.GetFName(Lang.LoadedSentences.VI146, masterFolder, "JPGBMP")
        ' masterFolder comes from FrmMain.txtWakuFolder and is passed to GetFName with "JPGBMP".
        ' An empty result leaves the current parameter text unchanged.
        If master_name = "" Then Exit Sub
        '
        txtComment.Text = master_name
    End Sub
    '
End Class
