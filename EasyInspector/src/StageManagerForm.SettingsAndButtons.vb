Imports System.IO
Imports System.Xml.Serialization

Partial Public Class StageManagerForm
    Inherits System.Windows.Forms.Form

#Region " Const "
    ''' <summary>
    ''' The literal &amp;H80000000 is an Integer, so this Long holds -2147483648, not +2147483648.
    ''' The teach table uses it to mean "no position" for an axis, and it is sent to and compared
    ''' with the controller in that form.
    ''' </summary>
    Const MinIntValue As Long = &H80000000
#End Region

#Region " Vars "

#End Region

#Region " Methods & Functions "
    ''' <summary>
    ''' Returns 0 on success. On failure it shows the error, returns -1 and leaves _initializer
    ''' unchanged.
    ''' </summary>
    Private Function LoadSettings2() As Integer
        Try
            Dim xmlSer As New XmlSerializer(GetType(Init))
            Dim FileToRead As String
            FileToRead = InspectionEngine.AppRootDir & "\SetupFiles\Models\initSMan_O.xml"
            Using fsR As New FileStream(FileToRead, FileMode.Open)
                _initializer = xmlSer.Deserialize(fsR)
            End Using
            Return 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return -1
        End Try
    End Function

    Friend Function SaveSettings() As Integer
        Try
            Dim xmlSer As New XmlSerializer(GetType(Init))
            Dim FileToWrite As String
            FileToWrite = InspectionEngine.AppRootDir & "\SetupFiles\Models\initSMan_O.xml"
            ' FileMode.Create replaces any existing settings file.
            Dim fsW As New FileStream(FileToWrite, FileMode.Create)
            xmlSer.Serialize(fsW, _initializer)
            fsW.Close()
            Return 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Builds tab-separated columns with CRLF between rows. A null cell gives an empty field
    ''' between tabs.
    ''' </summary>
    Private Function CopyGridText(ByVal dgv As DataGridView, ByVal startRow As Integer, ByVal endRow As Integer) As String
        Dim str As String = ""
        Dim rowIdx As Integer
        Dim colIdx As Integer
        For rowIdx = startRow To endRow
            For colIdx = 0 To dgv.Columns.Count - 1
                If Not IsNothing(dgv.Item(colIdx, rowIdx).Value) Then
                    str = str & dgv.Item(colIdx, rowIdx).Value.ToString
                End If
                If colIdx < dgv.Columns.Count - 1 Then
                    str = str & vbTab
                End If
            Next
            ' No line break follows the grid's last row, so copying to the end leaves no empty
            ' trailing line.
            If rowIdx = dgv.Rows.Count - 1 Then
                Exit For
            Else
                str = str & vbCrLf
            End If
        Next
        Return str
    End Function

    Private Sub PasteGridData(ByVal dgv As DataGridView, ByVal str As String, ByVal startRow As Integer, ByVal Insert As Boolean)
        Try
            Dim rowIdx As Integer
            If (startRow < 0) Then
                ' Only a grid that has rows but no current cell is rejected. An empty grid goes on
                ' with row 0.
                If (dgv.CurrentCell Is Nothing And dgv.Rows.Count > 0) Then
                    MsgBox("No row selected.", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    rowIdx = GetCurrentRowIndex(dgv)
                End If
            Else
                rowIdx = startRow
            End If
            ' With Insert False, new rows go in below the current row. With Insert True, existing
            ' cells are overwritten starting at the current cell.
            If Insert = False Then
                rowIdx = rowIdx + 1
            End If
            If String.IsNullOrEmpty(str) Then
                MsgBox("No data to paste.", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Line endings are normalised to LF and trailing ones removed, so clipboard text
            ' ending in a newline adds no blank row.
            str = str.Replace(vbCrLf, vbLf)
            str = str.Replace(vbCr, vbLf)
            str = str.TrimEnd(vbLf) '//Remove the last lf char.
            Dim RowSplit As String() = str.Split(vbLf) '//End of row
            Dim rowString As String
            For Each rowString In RowSplit
                Dim fields As String() = rowString.Split(vbTab) '//Tab
                If Insert = False Then
                    If rowIdx < dgv.RowCount Then
                        dgv.Rows.Insert(rowIdx, 1)
                    Else
                        dgv.Rows.Add()
                        rowIdx = dgv.RowCount - 1
                    End If
                    ' CurrentCell is set to column 0 here, so the offset in the loop below is
                    ' zero.
                    dgv.CurrentCell = dgv.Item(0, rowIdx)
                End If
                Dim row As DataGridViewRow = dgv.Rows(rowIdx)
                Dim colIdx As Integer
                If Insert = True Then
                    If (dgv.SelectedCells.Count > 1) Then
                        MsgBox("Select only one cell.", MsgBoxStyle.Exclamation)
                        Exit Sub
                    Else
                        ' Fields are written rightward from the current column. More fields than
                        ' columns throws, and the catch reports it with earlier rows already
                        ' pasted.
                        For colIdx = dgv.CurrentCell.ColumnIndex To dgv.CurrentCell.ColumnIndex + fields.Length - 1
                            row.Cells(colIdx).Value = fields(colIdx - dgv.CurrentCell.ColumnIndex)
                        Next
                    End If
                Else
                    For colIdx = 0 To fields.Length - 1
                        row.Cells(colIdx).Value = fields(colIdx - dgv.CurrentCell.ColumnIndex)
                    Next
                End If
                rowIdx = rowIdx + 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Function GetCurrentRowIndex(ByVal dgv As DataGridView) As Integer
        If dgv.CurrentCell Is Nothing Then
            GetCurrentRowIndex = 0
        Else
            GetCurrentRowIndex = dgv.CurrentCell.RowIndex
        End If
    End Function
#End Region
#Region " UI Event Handlers "
    ''' <summary>
    ''' SelectedIndex 0 means X only, 1 means X and Y, and 2 means all three axes. Everything is
    ''' disabled first so that lowering the count also disables the controls for the removed axes.
    ''' </summary>
    Private Sub cboNoAxes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNoAxes.SelectedIndexChanged
        '//Disable the Y and Z axis controls
        btnCCWY.Enabled = False
        btnCWY.Enabled = False
        grbActY.Enabled = False
        txtMaxSpdY.Enabled = False
        txtStartSpdY.Enabled = False
        cboAccelY.Enabled = False
        btnCCWZ.Enabled = False
        btnCWZ.Enabled = False
        btnStopZ.Enabled = False
        grbActZ.Enabled = False
        txtMaxSpdZ.Enabled = False
        txtStartSpdZ.Enabled = False
        cboAccelZ.Enabled = False
        '//Enable the controls by no of axes.
        If cboNoAxes.SelectedIndex > 0 Then
            btnCCWY.Enabled = True
            btnCWY.Enabled = True
            grbActY.Enabled = True
            txtMaxSpdY.Enabled = True
            txtStartSpdY.Enabled = True
            cboAccelY.Enabled = True
        End If
        If cboNoAxes.SelectedIndex > 1 Then
            btnCCWZ.Enabled = True
            btnCWZ.Enabled = True
            btnStopZ.Enabled = True
            grbActZ.Enabled = True
            txtMaxSpdZ.Enabled = True
            txtStartSpdZ.Enabled = True
            cboAccelZ.Enabled = True
        End If
    End Sub

    Private Sub JogAxis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCCWX.MouseDown, btnCWX.MouseDown, btnCWY.MouseDown, btnCCWY.MouseDown, btnCCWZ.MouseDown, btnCWZ.MouseDown
        Dim i As Integer
        Dim strD As String = ""
        ' The loop variable i is used after the loop as the axis index. The CW and CCW button
        ' lists must therefore be ordered the same way as _axisNames.
        For i = 0 To cboNoAxes.SelectedIndex
            If sender.Equals(_cwButtons(i)) Then
                ' A checked Step Direction box inverts the sign, so CW sends "-" and CCW sends
                ' "+".
                If CType(_reverseChecks(i), CheckBox).Checked = False Then
                    strD = "+"
                Else
                    strD = "-"
                End If
                Exit For
            ElseIf sender.Equals(_ccwButtons(i)) Then
                If CType(_reverseChecks(i), CheckBox).Checked = False Then
                    strD = "-"
                Else
                    strD = "+"
                End If
                Exit For
            End If
        Next
        ' No command is sent while the controller reports this axis busy, meaning any reply other
        ' than "0".
        If GetAxisBusyStatus(i, False) <> "0" Then   '//specified axis busy
            Exit Sub
        End If
        If CType(_jogRadios(i), RadioButton).Checked Then
            SendJogCommand(i, strD)
        ElseIf CType(_stepRadios(i), RadioButton).Checked Then
            SendStepCommand(i, strD, CType(_stepTextBoxes(i), TextBox).Text.Trim(_trimChars))
        End If
        RefreshAxisPosition(i)
    End Sub

    Private Sub HandleJogRelease(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCCWX.MouseUp, btnCWX.MouseUp, btnCWY.MouseUp, btnCCWY.MouseUp, btnCCWZ.MouseUp, btnCWZ.MouseUp
        Dim i As Integer
        Dim strResult As String
        For i = 0 To cboNoAxes.SelectedIndex
            If sender.Equals(_cwButtons(i)) OrElse _
                sender.Equals(_ccwButtons(i)) Then
                Exit For
            End If
        Next
        ' Only jog mode needs a stop on release. A step move ends after its set length, so release
        ' sends nothing in that mode.
        If CType(_jogRadios(i), RadioButton).Checked Then
            strResult = SendCommand("E" & _axisNames(i))
            If strResult <> "OK" Then
                MsgBox("Controller returned: " + strResult)
                Exit Sub
            End If
        ElseIf CType(_stepRadios(i), RadioButton).Checked Then
        End If
    End Sub

    Private Sub btnStopZ_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopZ.MouseDown, btnStopXY.MouseDown
        Dim strResult As String
        ' Both stops are sent before either reply is checked, so Y is still stopped when X reports
        ' an error.
        If sender.Equals(btnStopXY) Then
            strResult = SendCommand("EX")
            Dim strResultY As String = SendCommand("EY")
            If strResult <> "OK" Then
                MsgBox("Controller returned: " + strResult)
                Exit Sub
            ElseIf strResultY <> "OK" Then
                MsgBox("Controller returned: " + strResultY)
                Exit Sub
            End If
        Else
            strResult = SendCommand("EZ")
            If strResult <> "OK" Then
                MsgBox("Controller returned: " + strResult)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub btnHomeZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHomeZ.Click, btnHomeY.Click, btnHomeX.Click
        Dim i As Integer
        For i = 0 To cboNoAxes.SelectedIndex
            If sender.Equals(_homeButtons(i)) Then Exit For
        Next
        HomeAxis(i)
        RefreshAxisPosition(i)
    End Sub

    Private Sub btnEncGetX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEncGetY.Click, btnEncGetX.Click
        Dim strResult As String
        If sender.Equals(btnEncGetX) Then
            strResult = SendCommand("CX")
            ' The controller answers with an error text instead of a count. Only a numeric reply
            ' is copied to the box.
            If IsNumeric(strResult) Then
                txtEncX.Text = strResult
            Else
                MsgBox("Controller returned: " + strResult)
            End If
        Else
            strResult = SendCommand("CY")
            If IsNumeric(strResult) Then
                txtEncY.Text = strResult
            Else
                MsgBox("Controller returned: " + strResult)
            End If
        End If
    End Sub

    Private Sub btnEncSetX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEncSetX.Click, btnEncSetY.Click
        Dim strResult As String
        If sender.Equals(btnEncSetX) Then
            If Not IsNumeric(txtEncX.Text) Then
                MsgBox("Value invalid.")
                Exit Sub
            Else
                strResult = SendCommand("CX" + txtEncX.Text.Trim(_trimChars))
            End If
        Else
            If Not IsNumeric(txtEncY.Text) Then
                MsgBox("Value invalid.")
                Exit Sub
            Else
                strResult = SendCommand("CY" + txtEncY.Text.Trim(_trimChars))
            End If
        End If
        If strResult <> "OK" Then
            MsgBox("Controller returned: " + strResult)
            Exit Sub
        End If
    End Sub

    Private Sub btnParamGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParamGet.Click
        ReadAxisParams()
    End Sub

    Private Function ReadAxisParams() As Integer
        Dim i As Integer
        Dim strResult As String
        Dim strSplit() As String
        '///Get speed settings.
        For i = 0 To 2
            ' All three axes are read whatever cboNoAxes shows. An empty reply stops the read and
            ' returns -1.
            strResult = SendCommand("V" + _axisNames(i))
            If strResult = "" Then
                Return -1
            Else
                ' The speed reply is "start,max". Fewer than two fields is treated as an error
                ' text.
                strSplit = Split(strResult, ",", -1)
                If strSplit.Length >= 2 Then
                    CType(_maxSpeedBoxes(i), TextBox).Text = strSplit(0).Trim(_trimChars)
                    CType(_startSpeedBoxes(i), TextBox).Text = strSplit(1).Trim(_trimChars)

                    strResult = SendCommand("R" + _axisNames(i))
                    ' The acceleration reply is hexadecimal. With the "&H" prefix it becomes the
                    ' combo index, so a reply of "0A" selects index 10. Any other reply is an error
                    ' text.
                    If Not IsNumeric("&H" & strResult) Then
                        MsgBox("Controller returned: " + strResult)
                        Return -1
                    End If
                    CType(_accelComboBoxes(i), ComboBox).SelectedIndex = "&H" & strResult
                Else
                    MsgBox("Controller returned: " + strResult)
                    Return -1
                End If
            End If
        Next i
        Return 0
    End Function

    Private Sub btnParamSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParamSet.Click
        Dim i As Integer
        Dim strResult As String
        For i = 0 To 2
            strResult = SendCommand("V" + _axisNames(i) + CType(_maxSpeedBoxes(i), TextBox).Text.Trim(_trimChars) + "," + CType(_startSpeedBoxes(i), TextBox).Text.Trim(_trimChars))
            If strResult = "OK" Then
                '//Setting acceleration.
                strResult = SendCommand("R" + _axisNames(i) + Hex(CType(_accelComboBoxes(i), ComboBox).Text.Substring(0, 2)))
                If strResult = "OK" Then
                Else
                    MsgBox("Controller returned: " + strResult)
                    Exit For
                End If
            Else
                MsgBox("Controller returned: " + strResult)
                Exit For
            End If
        Next i
    End Sub

    Private Sub btnDgvGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDgvGet.Click
        ReadTeachTable()
    End Sub

    Private Function ReadTeachTable() As Integer
        Try
            Dim rowIdx, axisIdx As Integer
            Dim strResult As String
            ' There are 16 teach rows. Hex(rowIdx) gives the single digit 0-F, so row 11 is sent
            ' as "TB" followed by the axis name.
            For rowIdx = 0 To 15
                For axisIdx = 0 To 2
                    strResult = SendCommand("T" + Hex(rowIdx) + _axisNames(axisIdx))
                    If strResult = "" Then
                        Return -1
                    ElseIf CLng(strResult) = MinIntValue Then
                        dgvTeach.Item(axisIdx, rowIdx).Value = ""
                    Else
                        dgvTeach.Item(axisIdx, rowIdx).Value = strResult.Trim(_trimChars)
                    End If
                Next axisIdx
            Next rowIdx
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Private Sub btnDgvSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDgvSet.Click
        ' All cells are checked before anything is sent, so a bad value aborts the write with
        ' nothing sent. Blank and null cells pass the check.
        Dim rowIdx, axisIdx As Integer
        '//Verification
        For rowIdx = 0 To 15
            For axisIdx = 0 To 2
                '//check is null
                If IsNothing(dgvTeach.Item(axisIdx, rowIdx).Value) Then
                    Continue For
                End If
                Dim RValue As String = ""
                RValue = dgvTeach.Item(axisIdx, rowIdx).Value.ToString
                '//check is valid
                If RValue = "" OrElse IsNumeric(RValue) Then
                    Continue For
                End If
                MsgBox("Value is not numeric." & vbCrLf & _
                    "Axis = " & _axisNames(axisIdx) & _
                    ", Row = " & (rowIdx + 1).ToString & vbCrLf & _
                    "Value = " & RValue & vbCrLf & _
                    "Setting aborted.")
                Exit Sub
            Next
        Next rowIdx
        '//Saving
        Dim str As String = ""
        For rowIdx = 0 To 15
            For axisIdx = 0 To 2
                '//check is null
                If Not IsNothing(dgvTeach.Item(axisIdx, rowIdx).Value) Then
                    str = dgvTeach.Item(axisIdx, rowIdx).Value.ToString
                Else
                    str = ""
                End If
                If str = "" Then
                    ' A blank cell is sent as "-2147483648", which the controller and
                    ' ReadTeachTable treat as an empty teach point.
                    str = MinIntValue.ToString
                Else '//Positive num
                    ' Non-negative values get an explicit sign, so "250" becomes "+250". A value
                    ' that already has "+" is left as it is.
                    If CLng(str) >= 0 _
                        AndAlso str.IndexOf("+") < 0 Then
                        str = "+" & str
                    End If
                End If
                SendCommand("T" + Hex(rowIdx) + _axisNames(axisIdx) + str)
            Next
        Next rowIdx
    End Sub

    ''' <summary>
    ''' Only the label colour changes here. OrangeRed means on, and nothing is sent until
    ''' btnOutputSet is pressed.
    ''' </summary>
    Private Sub lblO0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblO0.Click, lblO1.Click, _
        lblO2.Click, lblO3.Click, lblO4.Click, lblO5.Click, lblO6.Click, lblO7.Click
        If CType(sender, Label).BackColor = Color.SlateBlue Then
            CType(sender, Label).BackColor = Color.OrangeRed
        Else
            CType(sender, Label).BackColor = Color.SlateBlue
        End If
    End Sub

    Private Sub btnInputGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputGet.Click
        Try
            Dim strReturn As String = SendCommand("I")
            ' The reply is hexadecimal. "A5" gives 165, which is "10100101" in binary.
            Dim valReturn As Integer = CInt("&H" & strReturn)
            Dim strBin As String = Convert.ToString(valReturn, 2)
            Dim i As Integer
            ' This pads on the left to eight characters, so "101" becomes "00000101". A string
            ' already eight long is not changed.
            For i = 0 To 7 - strBin.Length
                strBin = "0" & strBin
            Next
            For i = 0 To 7
                ' Character 7 - i is bit i counted from the right. "00000101" lights inputs 0 and
                ' 2.
                If strBin.Substring(7 - i, 1) <> "0" Then
                    CType(_inputLabels(i), Label).BackColor = Color.OrangeRed
                Else
                    CType(_inputLabels(i), Label).BackColor = Color.SlateBlue
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnOutputGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputGet.Click
        Try
            Dim strReturn As Integer = ReadOutputState()
            Dim strBin As String = Convert.ToString(strReturn, 2)
            Dim i As Integer
            For i = 0 To 7 - strBin.Length
                strBin = "0" & strBin
            Next
            For i = 0 To 7
                If strBin.Substring(7 - i, 1) <> "0" Then
                    CType(_outputLabels(i), Label).BackColor = Color.OrangeRed
                Else
                    CType(_outputLabels(i), Label).BackColor = Color.SlateBlue
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Function ReadOutputState() As Integer
        Dim strReturn As String = SendCommand("O")
        Dim RValue As Integer = CInt("&H" & strReturn)
        Return RValue
    End Function

    Private Sub btnOutputSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputSet.Click
        Try
            Dim Value As Integer = 0
            Dim i As Integer
            For i = 0 To 7
                If CType(_outputLabels(i), Label).BackColor = Color.OrangeRed Then
                    ' The value is built from the label colours. Outputs 0 and 3 on give 1 + 8 =
                    ' 9. CInt is needed because ^ returns a Double.
                    Value = Value + CInt(2 ^ i)
                End If
            Next
            SetOutputByte(Value)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region " Grid Events "
    Private Sub TeachingCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTeach.CellContentClick
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim currRow As Integer = e.RowIndex
        Dim currCol As Integer = e.ColumnIndex
        Dim valPos(2) As Long
        Dim axisIdx As Integer
        ' Column 3 moves the stage to the row's positions. Column 4 stores the current positions
        ' into the row.
        If currCol = 3 Then
            If MsgBox("Are you sure to move stage(s)?", MsgBoxStyle.YesNo + _
                 MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                Exit Sub
            Else
                currRow = e.RowIndex
                For axisIdx = 0 To cboNoAxes.SelectedIndex
                    If IsNothing(dgv.Item(axisIdx, currRow).Value) Then
                        ' A blank cell becomes the sentinel, and the send loop below skips that
                        ' axis, so only axes with a value move.
                        valPos(axisIdx) = MinIntValue
                    Else
                        If dgv.Item(axisIdx, currRow).Value.ToString = "" Then
                            valPos(axisIdx) = MinIntValue
                        ElseIf IsNumeric(dgv.Item(axisIdx, currRow).Value.ToString) Then
                            valPos(axisIdx) = CLng(dgv.Item(axisIdx, currRow).Value)
                        Else
                            MsgBox("Invalid value. Axis = " + _axisNames(axisIdx) + ", Value = " + _
                             dgv.Item(axisIdx, currRow).Value.ToString)
                            Exit Sub
                        End If
                    End If
                Next axisIdx

                Dim strResult As String
                Dim strValue As String
                For axisIdx = 0 To cboNoAxes.SelectedIndex
                    strValue = valPos(axisIdx).ToString
                    If valPos(axisIdx) <> MinIntValue Then
                        ' The controller expects a signed absolute position, so 1200 becomes
                        ' "+1200".
                        If valPos(axisIdx) >= 0 AndAlso strValue.IndexOf("+") < 0 Then
                            strValue = "+" + strValue
                        End If
                        strResult = SendCommand("A" + _axisNames(axisIdx) + strValue)
                        If strResult <> "OK" Then
                            MsgBox("Controller returned: " + strResult + ControlChars.CrLf + "Axis = " + _axisNames(axisIdx))
                            Exit Sub
                        End If
                    End If
                Next axisIdx

                Dim posIdx As Integer
                ' It keeps refreshing the position labels until the controller's answer to "B" is
                ' no longer "1" (busy). DoEvents keeps the form painting and responding while it
                ' waits.
                Do
                    For posIdx = 0 To cboNoAxes.SelectedIndex
                        CType(_addressLabels(posIdx), Label).Text = SendCommand("Q" & _axisNames(posIdx))
                        If SendCommand("B") <> "1" Then
                            Exit Do
                        End If
                        Application.DoEvents()
                    Next posIdx
                Loop
                ' Positions are read once more after motion ends, so the labels show where the
                ' axes stopped rather than the last reading taken while moving.
                For posIdx = 0 To cboNoAxes.SelectedIndex
                    CType(_addressLabels(posIdx), Label).Text = SendCommand("Q" & _axisNames(posIdx))
                Next posIdx
            End If
        ElseIf currCol = 4 Then
            If MsgBox("Are you sure to modify the teaching points table?", MsgBoxStyle.YesNo + _
                 MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                Exit Sub
            Else
                currRow = e.RowIndex
                For axisIdx = 0 To cboNoAxes.SelectedIndex
                    CType(_addressLabels(axisIdx), Label).Text = SendCommand("Q" & _axisNames(axisIdx))
                Next axisIdx
                For axisIdx = 0 To cboNoAxes.SelectedIndex
                    ' The label text is whatever "Q" returned, so an error reply is copied into
                    ' the table as well.
                    dgv.Item(axisIdx, currRow).Value = CType(_addressLabels(axisIdx), Label).Text
                Next axisIdx
            End If
            Exit Sub
        End If
    End Sub

    Private Sub txtEncX_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEncX.Validating, _
                txtEncY.Validating, txtStepX.Validating, txtStepY.Validating, _
                txtStepZ.Validating, txtMaxSpdX.Validating, txtMaxSpdY.Validating, _
                txtMaxSpdZ.Validating, txtStartSpdX.Validating, txtStartSpdY.Validating, _
                txtStartSpdZ.Validating
        ' Cancelling keeps focus in the box until the text is numeric.
        If Not IsNumeric(CType(sender, TextBox).Text) Then
            MsgBox("Input numeric value.")
            e.Cancel = True
        End If
    End Sub
#End Region
End Class
