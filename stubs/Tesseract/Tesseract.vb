' Stands in for the Tesseract OCR command line (tesseract.exe) that the program runs from its ocr
' folder (TesseractRunner). It hands every argument on to the Tesseract installed on this machine
' (Debian's tesseract-ocr, /usr/bin/tesseract) and returns its exit code. On the way it turns the
' program's Windows paths (backslashes) into this machine's, and the old option -psm into --psm,
' which Tesseract 4 and later take instead.
Module Tesseract

    Function Main(ByVal args() As String) As Integer
        Dim line As String = ""
        For Each a As String In args
            If a = "-psm" Then a = "--psm"
            line &= " """ & a.Replace("\", "/") & """"
        Next

        Dim pi As New System.Diagnostics.ProcessStartInfo("/usr/bin/tesseract", line)
        pi.UseShellExecute = False
        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(pi)
        p.WaitForExit()
        Return p.ExitCode
    End Function

End Module
