' Stands in for the Tesseract OCR command line (tesseract.exe) that the program runs from its ocr
' folder (TesseractRunner). It hands every argument on to the Tesseract installed on this machine
' (Debian's tesseract-ocr, /usr/bin/tesseract) and returns its exit code. On the way it turns the
' old option -psm into --psm, which Tesseract 4 and later take instead, and the program's Windows
' paths into this machine's ("/" for "\"). Only the picture (the first argument) may stay as written:
' GDI+ saves it under the name with its backslashes, where the name with "/" finds no file.
' Tesseract runs on one thread (OMP_THREAD_LIMIT=1): its OpenMP threads slow one small picture
' down many times over on a busy machine.
Module Tesseract

    Function Main(ByVal args() As String) As Integer
        Dim line As String = ""
        For i As Integer = 0 To args.Length - 1
            Dim a As String = args(i)
            If a = "-psm" Then a = "--psm"
            If i > 0 OrElse System.IO.File.Exists(a.Replace("\", "/")) Then a = a.Replace("\", "/")
            line &= " """ & a & """"
        Next

        Dim pi As New System.Diagnostics.ProcessStartInfo("/usr/bin/tesseract", line)
        pi.UseShellExecute = False
        pi.EnvironmentVariables("OMP_THREAD_LIMIT") = "1"
        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(pi)
        p.WaitForExit()
        Return p.ExitCode
    End Function

End Module
