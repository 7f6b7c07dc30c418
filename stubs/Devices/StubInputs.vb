' Not a vendor API: the input-bit file that the board stand-ins of this project share
' (Dio464Driver, DioDriver, USBIO, DeviceApi, LattePanda.Firmata.frmArduino, and StageController,
' which compiles this file in).
' Each board keeps its input bits in its Shared member InputBits, where a test sets them. For a
' try against the running program, the environment variable STUB_IO_INPUTS names a text file
' holding the input bits as one integer (decimal, or hex written 0x.. or &H..); while the file
' holds an integer, every read of the board's inputs takes its bits from it. A set bit is an input
' that is ON (its switch closed, its signal asserted); each board's file tells how its bits are
' numbered and at which level it reports them.
Imports System.IO

Friend Module StubInputs

    ''' <summary>
    ''' Puts the integer of the STUB_IO_INPUTS file into bits. bits keeps its value when the
    ''' variable is unset or the file is missing, unreadable or holds no integer.
    ''' </summary>
    Friend Sub ReadInputFile(ByRef bits As Integer)
        Dim path As String = Environment.GetEnvironmentVariable("STUB_IO_INPUTS")
        If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Exit Sub

        Dim text As String
        Try
            text = File.ReadAllText(path).Trim()
        Catch ex As Exception
            ' The file may be half written by the user's editor; the next read tries again.
            Exit Sub
        End Try

        Dim value As Integer
        If text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) OrElse text.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
            Try
                bits = Convert.ToInt32(text.Substring(2), 16)
            Catch ex As Exception
            End Try
        ElseIf Integer.TryParse(text, value) Then
            bits = value
        End If
    End Sub

End Module
