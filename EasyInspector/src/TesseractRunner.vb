' Runs an external Tesseract command-line OCR on a bitmap and returns the recognised text.
' OCRFromBitmap writes a character whitelist config and the bitmap as a TIFF under AppRootDir,
' then analyze launches the command, waits for it to exit and reads the text file it wrote. Every
' call shares the same three file paths, so calls must not overlap.
Imports EasyInspector.InspectionEngine
Imports System.IO
Imports System.Drawing.Imaging

Public Class TesseractRunner
    Private command As String
    Private stroutbitm As String
    Private stroutfile As String
    Private strconfig As String
    Sub New(commandpath As String)
        command = commandpath
        stroutbitm = AppRootDir + "\out.tif"
        stroutfile = AppRootDir + "\out.txt"
        strconfig = AppRootDir + "\tess.config"
    End Sub
    Function analyze(filename As String, optionstr As String) As String
        ' Tesseract adds .txt to the output base name itself, so the extension is stripped; each
        ' path is quoted so spaces survive.
        Dim arg As String = """" + filename + """ """ + stroutfile.Replace(".txt", "") + """ " + optionstr + " """ + strconfig + """"
        Dim pi As New System.Diagnostics.ProcessStartInfo(command, arg)
        pi.CreateNoWindow = True
        pi.UseShellExecute = False
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(pi)
            p.WaitForExit()
        End Using
        Dim contentstr As String = ""
        Try
            Using sr As StreamReader = New StreamReader(stroutfile)
                Dim str As String = sr.ReadToEnd()
                contentstr = str
            End Using
            File.Delete(stroutfile)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OCR Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return contentstr
    End Function
    Function OCRFromBitmap(srcBitmap As Bitmap, chk012 As Boolean, chkABC As Boolean, chk_abc As Boolean, chkSymbol As Boolean, txtSymbol As String, chkmultline As Boolean) As String
        Dim optionstr As String = "-psm 6" '-psm 6 :デフォルト、この設定だと、複数行読める。 -psm 7:単数行として判定
        Dim readstr As String = "tessedit_char_whitelist "
        If chkmultline = False Then
            optionstr += " -psm 7"
        End If
        If chk012 Then readstr += "0123456789"
        If chkABC Then readstr += "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        If chk_abc Then readstr += "abcdefghijklmnopqrstuvwxyz"
        If chkSymbol Then readstr += txtSymbol
        System.IO.File.WriteAllText(strconfig, readstr)
        srcBitmap.Save(stroutbitm, ImageFormat.Tiff)
        '命令実行
        OCRFromBitmap = analyze(stroutbitm, optionstr)
        File.Delete(stroutbitm)
        ' An all-blank result, including the empty one from a failed read, becomes a fixed marker.
        If OCRFromBitmap.Trim = "" Then OCRFromBitmap = "*** READ ERROR ***"
    End Function
End Class
