' Stand-in for the HUSB-DIO464 USB digital I/O board driver (the Dio464Driver declare module and
' the BoardInfo structure of DeviceTypes), which no package registry serves.
' It is one board, board ID 0, with 32 inputs and 32 outputs. The outputs keep what dio464_wOutDW
' wrote and dio464_rOutDW reads them back. Inputs: Dio464Driver.InputBits (or the STUB_IO_INPUTS
' file, see StubInputs.vb), bit n = input n, read by dio464_rInDW as 1 while ON.
' Return codes as frmDIO_H shows them: 0 success, 1 no device, 2 open conflict, 4 lack of device
' info memory, 8 invalid device handle.

Public Module Dio464Driver
    Private Const BoardId As Short = 0
    Private Const BoardHandle As Long = 1

    Private Const ErrNoDevice As Integer = 1
    Private Const ErrOpenConflict As Integer = 2
    Private Const ErrInfoMemory As Integer = 4
    Private Const ErrHandle As Integer = 8

    Private isOpen As Boolean
    Private outputs As Integer

    ''' <summary>
    ''' The input bits, bit n = input n ON.
    ''' </summary>
    Public InputBits As Integer

    ''' <summary>
    ''' The output bits as last written.
    ''' </summary>
    Public ReadOnly Property OutputBits() As Integer
        Get
            Return outputs
        End Get
    End Property

    Public Function dio464_GetDeviceCount(ByRef count As Integer) As Integer
        count = 1
        Return 0
    End Function

    ''' <summary>
    ''' Fills info for the boards, count being the room the caller has. The one board needs one entry.
    ''' </summary>
    Public Function dio464_GetDeviceInfo(ByVal count As Integer, ByRef info As DeviceTypes.BoardInfo) As Integer
        If count < 1 Then Return ErrInfoMemory
        info.short_0 = BoardId
        ' Two endpoints: bulk in 81h and bulk out 02h, 64 bytes each. Their pipe handles are 0 until
        ' the device is opened.
        info.short_1 = 2
        info.short_2 = &H81
        info.short_3 = &H2
        info.short_10 = 64
        info.short_11 = 64
        info.short_18 = 2
        info.short_19 = 2
        info.int_0 = 0
        info.int_1 = 0
        Return 0
    End Function

    Public Function dio464_OpenDevice(ByRef handle As Long, ByRef info As DeviceTypes.BoardInfo) As Integer
        If info.short_0 <> BoardId Then Return ErrNoDevice
        If isOpen Then Return ErrOpenConflict
        isOpen = True
        handle = BoardHandle
        info.int_0 = 1
        info.int_1 = 2
        Return 0
    End Function

    Public Function dio464_CloseDevice(ByVal handle As Long) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        isOpen = False
        Return 0
    End Function

    Public Function dio464_rInDW(ByVal handle As Long, ByRef data As Integer) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        ReadInputFile(InputBits)
        data = InputBits
        Return 0
    End Function

    Public Function dio464_rOutDW(ByVal handle As Long, ByRef data As Integer) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        data = outputs
        Return 0
    End Function

    Public Function dio464_wOutDW(ByVal handle As Long, ByVal data As Integer) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        outputs = data
        Return 0
    End Function

    Private Function IsValid(ByVal handle As Long) As Boolean
        Return isOpen AndAlso handle = BoardHandle
    End Function

End Module

Partial Public Module DeviceTypes

    ''' <summary>
    ''' HUSB-DIO464 board information: board ID, endpoint count, and per endpoint its address
    ''' (short_2..), maximum packet size (short_10..), transfer type (short_18..) and pipe handle
    ''' (int_0..). Only the fields for two endpoints are here, the ones frmDIO_H shows.
    ''' </summary>
    Public Structure BoardInfo
        Public short_0 As Short
        Public short_1 As Short
        Public short_2 As Short
        Public short_3 As Short
        Public short_10 As Short
        Public short_11 As Short
        Public short_18 As Short
        Public short_19 As Short
        Public int_0 As Integer
        Public int_1 As Integer
    End Structure

End Module
