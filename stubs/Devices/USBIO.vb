' Stand-in for the Km2Net USB-IO board's DLL declare module (USBIO: uio_find, uio_free,
' uio_inp_retry, uio_out_retry), which no package registry serves.
' It is one board with port 0 (8 pins) and port 1 (4 pins). Its pins are open drain with pull-ups:
' a pin reads high while its output latch is 1 and nothing outside pulls it low. The latches start
' at 1 and keep what uio_out_retry wrote (USBIO.OutputBits reads them back: port 0 in bits 0-7,
' port 1 in bits 8-11). Inputs: USBIO.InputBits (or the STUB_IO_INPUTS file, see StubInputs.vb),
' bit 8 * port + pin = that pin's input ON, which pulls it low, so uio_inp_retry reads it as 0.
' The _retry calls find the board again by themselves when it was freed.
' Return codes: 0 success, 1 no such port.

Public Module USBIO
    Private Const ErrPort As Integer = 1

    Private found As Boolean
    Private latch() As Integer = {&HFF, &HF}
    Private ReadOnly portMask() As Integer = {&HFF, &HF}

    ''' <summary>
    ''' The input bits, bit 8 * port + pin = that pin's input ON.
    ''' </summary>
    Public InputBits As Integer

    ''' <summary>
    ''' The output latches: port 0 in bits 0-7, port 1 in bits 8-11.
    ''' </summary>
    Public ReadOnly Property OutputBits() As Integer
        Get
            Return latch(0) Or (latch(1) << 8)
        End Get
    End Property

    Public Function uio_find() As Integer
        found = True
        Return 0
    End Function

    Public Function uio_free() As Integer
        found = False
        Return 0
    End Function

    ''' <summary>
    ''' Reads the pin levels of port into value.
    ''' </summary>
    Public Function uio_inp_retry(ByRef value As Byte, ByVal port As Integer, ByVal retry As Integer) As Integer
        If port < 0 OrElse port > 1 Then Return ErrPort
        If Not found Then uio_find()
        ReadInputFile(InputBits)
        Dim pulledLow As Integer = (InputBits >> (8 * port)) And portMask(port)
        value = CByte(latch(port) And Not pulledLow And portMask(port))
        Return 0
    End Function

    ''' <summary>
    ''' Writes value to the output latches of port; bits above the port's pins are dropped.
    ''' </summary>
    Public Function uio_out_retry(ByVal port As Integer, ByVal value As Integer, ByVal retry As Integer) As Integer
        If port < 0 OrElse port > 1 Then Return ErrPort
        If Not found Then uio_find()
        latch(port) = value And portMask(port)
        Return 0
    End Function

End Module
