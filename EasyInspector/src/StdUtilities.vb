Option Strict On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization


''' <summary>
''' Shared helpers for file and folder dialogs, path and extension trimming, XML settings files and
''' a letter encoding of dates.
''' </summary>
Public Class StdUtilities

    Public Sub New()
        MyBase.New()

        '周 This call is required by the Windows Form Designer.
        InitializeComponent()

        '周 Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Shows an open dialog and returns the chosen path, or "" on cancel. The short keys TXT, CSV,
    ''' BMP, JPGBMP, MDP and SEQ expand to full filter strings; any other value is used as the
    ''' filter text itself.
    ''' </summary>
    Public Shared Function GetFName(ByVal title As String, ByVal initDir As String, ByVal filter As String) As String
        Dim ofile As New OpenFileDialog
        ' Static, so the filter the user chose last time is preselected on the next call,
        ' whichever filter key that call uses.
        Static lastfiltindex As Integer = 1
        Dim _filterindex As Integer
        Dim ufilter As String

        ufilter = UCase(filter)
        If ufilter = "TXT" Then
            filter = "Text Files|*.txt;*.log|All Files|*.*"
            ' _filterindex is the number of entries in the expanded filter. For an unknown key it
            ' stays 0.
            _filterindex = 2
        ElseIf ufilter = "CSV" Then
            filter = "CSV|*.csv|All Files|*.*"
            _filterindex = 2
        ElseIf ufilter = "BMP" Then
            filter = "Bitmap Files|*.bmp|All Files|*.*"
            _filterindex = 2
        ElseIf ufilter = "JPGBMP" Then
            filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|All Files|*.*"
            _filterindex = 3
        ElseIf ufilter = "MDP" Then
            filter = "MDP|*.mdp|All Files|*.*"
            _filterindex = 2
        ElseIf ufilter = "SEQ" Then
            filter = "SEQ|*.seq|All Files|*.*"
            _filterindex = 2
        End If

        With ofile
            .Title = title
            .InitialDirectory = initDir
            .FileName = ""
            .Filter = filter
            ' Clamps the remembered index to the current filter. For example, if the user left
            ' "All Files" at 3 under JPGBMP, a later TXT call, which has 2 entries, uses 2. For an
            ' unknown key the index drops to 0.
            If lastfiltindex > _filterindex Then
                lastfiltindex = _filterindex
            End If
            .FilterIndex = lastfiltindex
            .RestoreDirectory = True

            Dim res As DialogResult = .ShowDialog

            ' The index is remembered even when the user cancels.
            lastfiltindex = .FilterIndex
            If res = DialogResult.OK Then
                ' Mono's dialogs give "/" paths; the program splits paths at "\".
                GetFName = .FileName.Replace("/", "\")
            Else
                GetFName = ""
            End If
        End With

    End Function
    ''' <summary>
    ''' Save-dialog counterpart of GetFName, using the same filter keys. It has no remembered filter
    ''' index and returns "" on cancel.
    ''' </summary>
    Public Shared Function MakeFName(ByVal title As String, ByVal initDir As String, ByVal filter As String) As String
        Dim sfile As New SaveFileDialog
        Dim ufilter As String

        ufilter = UCase(filter)
        If ufilter = "TXT" Then
            filter = "Text Files|*.txt;*.log|All Files|*.*"
        ElseIf ufilter = "CSV" Then
            filter = "CSV|*.csv|All Files|*.*"
        ElseIf ufilter = "BMP" Then
            filter = "Bitmap Files|*.bmp|All Files|*.*"
        ElseIf ufilter = "JPGBMP" Then
            filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|All Files|*.*"
        ElseIf ufilter = "MDP" Then
            filter = "MDP|*.mdp|All Files|*.*"
        ElseIf ufilter = "SEQ" Then
            filter = "SEQ|*.seq|All Files|*.*"
        End If


        With sfile
            .Title = title
            .InitialDirectory = initDir
            .FileName = ""
            .Filter = filter
            .RestoreDirectory = True

            If .ShowDialog() = DialogResult.OK Then
                MakeFName = .FileName.Replace("/", "\")
            Else
                MakeFName = ""
            End If
        End With

    End Function
    ''' <summary>
    ''' Shows a folder browser rooted at My Computer and returns the chosen folder, or "" on cancel.
    ''' </summary>
    Public Shared Function GetFolderName(ByVal descri As String, ByVal initPath As String, ByVal filter As String) As String
        Dim fbd As New FolderBrowserDialog

        With fbd
            .Description = descri
            .RootFolder = Environment.SpecialFolder.MyComputer
            .SelectedPath = initPath
            If .ShowDialog = DialogResult.OK Then
                GetFolderName = .SelectedPath.Replace("/", "\")
            Else
                GetFolderName = ""
            End If
        End With
    End Function
    ''' <summary>
    ''' Returns False when the user picks a color, with newColor set to it. On cancel it returns
    ''' True and sets newColor to Black. The dialog is disposed in both cases.
    ''' </summary>
    Public Shared Function ColorPicker(ByVal firstColor As Color, ByRef newColor As Color) As Boolean
        Dim cdlg As New ColorDialog

        With cdlg
            .Color = firstColor
            .AllowFullOpen = True
            .SolidColorOnly = False
            If .ShowDialog = DialogResult.OK Then
                newColor = .Color
                .Dispose()
                ColorPicker = False
            Else
                newColor = Color.Black
                .Dispose()
                ColorPicker = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Splits a packed color integer with R in the low byte, G in the middle byte and B in the high
    ''' byte. For example, 197121 = 3·65536 + 2·256 + 1 gives R=1, B=3, and
    ''' G=(197121−196608−1)/256=2.
    ''' </summary>
    Private Sub RGBbytes(ByVal RGBvalue As Integer, ByRef R As Byte, ByRef G As Byte, ByRef B As Byte)

        R = CType(RGBvalue Mod 256, Byte)
        B = CType(Int(RGBvalue / (2 ^ 16)), Byte)
        G = CType((RGBvalue - CInt(CInt(B) * (2 ^ 16)) - CInt(R)) / 256, Byte)

    End Sub
    ''' <summary>
    ''' Scans backward for the last "\" and returns the text after it. For "C:\data\a.bmp" the last
    ''' "\" is at position 8, so Mid returns "a.bmp". With no "\" head_pos stays 0 and the whole
    ''' string comes back.
    ''' </summary>
    Public Shared Function DeletePathNameFromFileName(ByVal pathName As String) As String
        'パス名を含むファイル　← pathName　を与える
        'パス名を除去したファイル名← 戻り値

        Dim end_pos As Integer
        Dim head_pos As Integer
        Dim nowPos As Integer


        '文字列の末尾を見つける 
        end_pos = Len(pathName)
        '
        '本当の先頭を見つける 
        '
        nowPos = end_pos
        While (nowPos >= 1)
            If Mid(pathName, nowPos, 1) = "\" Then
                head_pos = nowPos

                Exit While
            End If
            nowPos = nowPos - 1
        End While
        DeletePathNameFromFileName = Mid(pathName, head_pos + 1, end_pos - head_pos)
    End Function
    ''' <summary>
    ''' Same backward scan as DeletePathNameFromFileName, but for any one-character X. It returns
    ''' the text after the last X, or the whole text when X is absent.
    ''' </summary>
    Public Shared Function DeleteStrBeforeCharX(ByVal text As String, ByVal X As String) As String
        Dim end_pos As Integer
        Dim head_pos As Integer
        Dim nowPos As Integer


        '文字列の末尾を見つける 
        end_pos = Len(text)
        '
        '本当の先頭を見つける 
        '
        nowPos = end_pos
        While (nowPos >= 1)
            If Mid(text, nowPos, 1) = X Then
                head_pos = nowPos

                Exit While
            End If
            nowPos = nowPos - 1
        End While
        DeleteStrBeforeCharX = Mid(text, head_pos + 1, end_pos - head_pos)
    End Function
    ''' <summary>
    ''' Returns the text before the last X. When X is absent, head_pos stays 0 and Left receives −1,
    ''' which Left rejects with an exception.
    ''' </summary>
    Public Shared Function DeleteStrAfterCharX(ByVal text As String, ByVal X As String) As String
        Dim end_pos As Integer
        Dim head_pos As Integer
        Dim nowPos As Integer


        '文字列の末尾を見つける 
        end_pos = Len(text)
        '
        '本当の先頭を見つける 
        '
        nowPos = end_pos
        While (nowPos >= 1)
            If Mid(text, nowPos, 1) = X Then
                head_pos = nowPos

                Exit While
            End If
            nowPos = nowPos - 1
        End While
        DeleteStrAfterCharX = Strings.Left(text, head_pos - 1)
    End Function
    ''' <summary>
    ''' Base-10 logarithm via natural logs. Math.Log gives NaN for negative input and negative
    ''' infinity for 0, and these pass through the division.
    ''' </summary>
    Public Shared Function Log10(ByVal X As Double) As Double
        On Error Resume Next
        Return Math.Log(X) / Math.Log(10)
    End Function
    Public Shared Function Log10(ByVal X As Single) As Single
        On Error Resume Next
        Return CSng(Math.Log(X) / Math.Log(10))
    End Function

    ''' <summary>
    ''' Waits WaitTime milliseconds in 1 ms sleeps and blocks the calling thread. On the UI thread
    ''' the form stops repainting meanwhile.
    ''' </summary>
    Public Shared Sub Wait(ByVal WaitTime As Single)
        Dim nnow As DateTime

        nnow = Now
        While (Now - nnow).TotalMilliseconds < WaitTime
            Threading.Thread.Sleep(1)
        End While

    End Sub

    ''' <summary>
    ''' Reads comma-separated fields from the open file number openID and skips empty ones until it
    ''' finds a non-empty field. If the file ends first, Input throws.
    ''' </summary>
    Public Shared Function CSVInput(ByVal openID As Integer) As Object
        Dim item As String

        item = ""
        Do While item = ""
            Input(openID, item)
        Loop
        CSVInput = item
    End Function
    ''' <summary>
    ''' Removes the text from the last "." onward. For "a.b.bmp", leng is 3 and Left keeps 7−3−1=3
    ''' characters, giving "a.b". With no dot the name is returned unchanged. A dot in a folder name
    ''' counts too.
    ''' </summary>
    Public Shared Function DelExt(ByVal fileName As String) As String
        Dim leng As Integer
        Dim ii As Integer

        leng = 0
        For ii = Len(fileName) To 1 Step -1
            If Mid(fileName, ii, 1) = "." Then Exit For
            leng = leng + 1
        Next
        If Len(fileName) = leng Then
            DelExt = fileName
        Else
            DelExt = Strings.Left(fileName, Len(fileName) - leng - 1)
        End If

    End Function


    ''' <summary>
    ''' Writes init as XML, replacing any existing file. It returns -1 on any failure and the
    ''' Integer default 0 on success.
    ''' </summary>
    Public Shared Function SaveInit(ByVal fname As String, ByVal init As KensaPar) As Integer

        Try
            Dim s As New XmlSerializer(GetType(KensaPar))
            Dim fs As New FileStream(fname, FileMode.Create)

            s.Serialize(fs, init)
            fs.Close()
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same as the KensaPar overload, but it also shows the exception message before returning -1.
    ''' </summary>
    Public Shared Function SaveInit(ByVal fname As String, ByVal _kensaParFile As KensaParFile) As Integer

        Try
            Dim s As New XmlSerializer(GetType(KensaParFile))
            Dim fs As New FileStream(fname, FileMode.Create)

            s.Serialize(fs, _kensaParFile)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns -1 when the file cannot be read or parsed, or when deserializing yields Nothing;
    ''' otherwise it returns 0. The Using block closes the stream even when Deserialize throws.
    ''' </summary>
    Public Shared Function OpenInit(ByVal fname As String, ByRef init As KensaPar) As Integer

        Try
            Dim s As New XmlSerializer(GetType(KensaPar))
            Using fs As New FileStream(fname, FileMode.Open)
                init = DirectCast(s.Deserialize(fs), KensaPar)
            End Using
            If init Is Nothing Then Return -1
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Same as the KensaPar overload, but failures are silent.
    ''' </summary>
    Public Shared Function OpenInit(ByVal fname As String, ByRef _kensaParFile As KensaParFile) As Integer

        Try
            Dim s As New XmlSerializer(GetType(KensaParFile))
            Using fs As New FileStream(fname, FileMode.Open)
                _kensaParFile = DirectCast(s.Deserialize(fs), KensaParFile)
            End Using
            If _kensaParFile Is Nothing Then Return -1
        Catch
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as SaveInit for KensaPar_Com: -1 on failure, 0 on success.
    ''' </summary>
    Public Shared Function SaveInit_Com(ByVal fname As String, ByVal init As KensaPar_Com) As Integer

        Try
            Dim s As New XmlSerializer(GetType(KensaPar_Com))
            Dim fs As New FileStream(fname, FileMode.Create)

            s.Serialize(fs, init)
            fs.Close()
        Catch
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns -1 only on an exception. Unlike OpenInit, a Nothing result is not checked.
    ''' </summary>
    Public Shared Function OpenInit_Com(ByVal fname As String, ByRef init As KensaPar_Com) As Integer

        Dim s As XmlSerializer

        Try
            s = New XmlSerializer(GetType(KensaPar_Com))
            Using fs As New FileStream(fname, FileMode.Open)
                init = DirectCast(s.Deserialize(fs), KensaPar_Com)
            End Using
        Catch
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Folder browser rooted at the desktop, shown modal to ownerform, with a New Folder button.
    ''' Returns "" on cancel.
    ''' </summary>
    Public Shared Function GetDir(ByVal titlemsg As String, ByVal firstpath As String, ByVal ownerform As System.Windows.Forms.IWin32Window) As String
        Dim fbd As New FolderBrowserDialog


        fbd.Description = titlemsg
        fbd.RootFolder = Environment.SpecialFolder.Desktop
        If firstpath = "" Then
            firstpath = Environment.SpecialFolder.Desktop.ToString
        End If
        fbd.SelectedPath = firstpath
        fbd.ShowNewFolderButton = True

        If fbd.ShowDialog(ownerform) = DialogResult.OK Then
            Return fbd.SelectedPath.Replace("/", "\")
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Produces "x", then eight letters for the zero-padded yyyymmdd digits, then "z", ten
    ''' characters in all. Each digit 0–9 maps to a–j, so month 7 becomes "ah". On an exception it
    ''' returns "".
    ''' </summary>
    Public Shared Function DateEncoder(ByVal encdate As DateTime) As String
        Dim encoded As String
        Dim digits As String
        Dim ii As Integer

        Try
            encoded = ""
            encoded = encoded + "x"
            digits = Format(encdate.Year, "0000")
            For ii = 1 To 4
                encoded = encoded + NumToAlpha(CInt(Mid(digits, ii, 1)))
            Next
            digits = Format(encdate.Month, "00")
            For ii = 1 To 2
                encoded = encoded + NumToAlpha(CInt(Mid(digits, ii, 1)))
            Next
            digits = Format(encdate.Day, "00")
            For ii = 1 To 2
                encoded = encoded + NumToAlpha(CInt(Mid(digits, ii, 1)))
            Next
            encoded = encoded + "z"
            Return encoded
        Catch
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Inverse of DateEncoder. A string that does not start with "x" and end with "z", or that
    ''' CDate cannot parse, yields the fixed fallback date in the code. Letters outside a–j add
    ''' nothing, which shifts the text that CDate parses.
    ''' </summary>
    Public Shared Function DateDecoder(ByVal decstr As String) As DateTime
        Dim dateText As String
        Dim ii As Integer

        Try
            If (Strings.Left(decstr, 1) <> "x") Or (Strings.Right(decstr, 1) <> "z") Then Return CDate("#1980/01/01#")
            dateText = "#"
            For ii = 2 To 5
                dateText = dateText + AlphaToNum(Mid(decstr, ii, 1))
            Next
            dateText = dateText + "/"
            For ii = 6 To 7
                dateText = dateText + AlphaToNum(Mid(decstr, ii, 1))
            Next
            dateText = dateText + "/"
            For ii = 8 To 9
                dateText = dateText + AlphaToNum(Mid(decstr, ii, 1))
            Next
            dateText = dateText + "#"

            Return CDate(dateText)
        Catch
            Return CDate("#1980/01/01#")
        End Try
    End Function
    ''' <summary>
    ''' Maps a single digit 0–9 to a–j. Any other value gives "", which shortens DateEncoder's
    ''' output.
    ''' </summary>
    Public Shared Function NumToAlpha(ByVal digit As Integer) As String
        Select Case digit
            Case 0
                Return "a"
            Case 1
                Return "b"
            Case 2
                Return "c"
            Case 3
                Return "d"
            Case 4
                Return "e"
            Case 5
                Return "f"
            Case 6
                Return "g"
            Case 7
                Return "h"
            Case 8
                Return "i"
            Case 9
                Return "j"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Inverse of NumToAlpha. The match is case-sensitive, so "A" gives "".
    ''' </summary>
    Public Shared Function AlphaToNum(ByVal alpha As String) As String
        Select Case alpha
            Case "a"
                Return "0"
            Case "b"
                Return "1"
            Case "c"
                Return "2"
            Case "d"
                Return "3"
            Case "e"
                Return "4"
            Case "f"
                Return "5"
            Case "g"
                Return "6"
            Case "h"
                Return "7"
            Case "i"
                Return "8"
            Case "j"
                Return "9"
            Case Else
                Return ""
        End Select
    End Function
End Class
