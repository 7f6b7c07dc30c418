' Edits two text tables of a conversion dictionary in the grids dgvToN and dgvToA and stores both
' in one XML file, SetupFiles\dictionary.xml under InspectionEngine.AppRootDir. PopulateGrids
' deserializes that file into cd and pastes each stored text into its grid through
' frmStgPtsCmd.PasteRows. SaveDictionary reverses the path: it reads the grids back with
' GetRowsAsText into cd and serializes it. The close button saves and hides the form only when
' neither grid has a repeated non-empty first-column value. cd is the state shared by loading and
' saving.
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml.Serialization

Public Class frmDictionary
    ''' <summary>
    ''' Starts with both texts empty, so saving before any successful load still writes a valid
    ''' file.
    ''' </summary>
    Dim cd As New ConversionDictionary
    ''' <summary>
    ''' Returns 0 on success. On failure it shows the exception message and returns -1, and cd keeps
    ''' its earlier contents. FileMode.Open makes a missing file fail here.
    ''' </summary>
    Friend Function LoadDictionary(ByVal filePath As String) As Integer
        Try
            Dim ser As New XmlSerializer(GetType(ConversionDictionary))
            Using fs As New FileStream(filePath, System.IO.FileMode.Open)
                cd = ser.Deserialize(fs)
            End Using
            Return 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return -1
        End Try
    End Function

    Friend Sub PopulateGrids()
        dgvToN.AllowUserToResizeColumns = True
        dgvToN.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        dgvToA.AllowUserToResizeColumns = True
        dgvToA.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText

        '先多加100行行列空白用途
        dgvToN.Rows.Add(100)
        dgvToA.Rows.Add(100)

        Dim dictionaryFilePath As String = InspectionEngine.AppRootDir & "\SetupFiles\dictionary.xml"
        ' LoadDictionary below reads the same file again, and only its return value decides
        ' whether the grids get filled.
        Try
            Dim ser As New XmlSerializer(GetType(ConversionDictionary))
            Using fs As New FileStream(dictionaryFilePath, System.IO.FileMode.Open)
                cd = ser.Deserialize(fs)
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        If LoadDictionary(dictionaryFilePath) = 0 Then
            'read successfully

            ''Load data into the form
            My.Forms.frmStgPtsCmd.PasteRows(dgvToN, cd.dgvstrN, 0, True)
            ' Selecting the first cell after pasting leaves the grid positioned at its top.
            dgvToN.CurrentCell = dgvToN.Item(0, 0)
            My.Forms.frmStgPtsCmd.PasteRows(dgvToA, cd.dgvstrA, 0, True)
            dgvToA.CurrentCell = dgvToA.Item(0, 0)

        End If
    End Sub

    Private Function SaveDictionary(ByVal filePath As String) As Integer
        ' Copying the current rows of both grids into cd first makes the XML reflect the user's
        ' latest edits.
        cd.dgvstrN = My.Forms.frmStgPtsCmd.GetRowsAsText(dgvToN, 0, dgvToN.RowCount - 1)
        cd.dgvstrA = My.Forms.frmStgPtsCmd.GetRowsAsText(dgvToA, 0, dgvToA.RowCount - 1)

        Try
            Dim ser As New XmlSerializer(GetType(ConversionDictionary))
            ' FileMode.Create replaces any existing file, so a successful save overwrites the
            ' whole dictionary.
            Dim fs As New FileStream(filePath, System.IO.FileMode.Create)
            ser.Serialize(fs, cd)
            fs.Close()
            Return 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return -1
        End Try
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim i, j As Integer
        Dim str1, str2 As String
        Dim rowIndexNew As Integer
        Dim tbDict As DataGridView = dgvToN
        ' The first pass checks dgvToN. The second pass switches to dgvToA, and after it
        ' completes, control jumps to End_Check.
        For k As Integer = 0 To 1

Start_Check:
            ' Every pair of rows (i, j) with i < j is compared on column 0. For example, rows "a",
            ' "", "a" give a match at i = 0, j = 2, so rowIndexNew becomes 2.
            For i = 0 To tbDict.RowCount - 2
                For j = i + 1 To tbDict.RowCount - 1
                    If Not IsNothing(tbDict.Item(0, i).Value) Then
                        str1 = tbDict.Item(0, i).Value.ToString
                    Else
                        str1 = ""
                    End If
                    If Not IsNothing(tbDict.Item(0, j).Value) Then
                        str2 = tbDict.Item(0, j).Value.ToString
                    Else
                        str2 = ""
                    End If

                    ' Empty or null cells never count as duplicates, so blank rows are ignored.
                    If str1 <> "" And str2 <> "" Then  'user only fill first column
                        If str1 = str2 Then

                            rowIndexNew = j
                            ' GoTo leaves both loops at once, and tbDict still refers to the grid
                            ' holding the duplicate.
                            GoTo Row_Found
                        End If
                    End If
                Next
            Next

            If tbDict Is dgvToA Then
                GoTo End_Check
            End If
            tbDict = dgvToA
        Next

End_Check:
        Dim filePath As String = InspectionEngine.AppRootDir & "\SetupFiles\dictionary.xml"
        ' The result of SaveDictionary is ignored, so the form hides even when writing fails.
        SaveDictionary(filePath)
        Me.Hide()
        Exit Sub
Row_Found:
        ' The later of the two matching rows is selected so the user can edit it. The form stays
        ' open and nothing is saved.
        tbDict.CurrentCell = tbDict.Item(0, rowIndexNew)
        MsgBox(Lang.LoadedSentences.VI191, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Private Sub frmDictionary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sorting is disabled on every column of both grids, so rows move only through editing.
        For Each Column As DataGridViewColumn In dgvToA.Columns
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        '
        For Each Column As DataGridViewColumn In dgvToN.Columns
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

End Class

''' <summary>
''' Its public fields are serialized by XmlSerializer as elements. Each one holds one grid's rows as
''' text.
''' </summary>
Public Class ConversionDictionary
    Public dgvstrN As String = ""
    Public dgvstrA As String = ""
End Class
