Imports System.Runtime.InteropServices

Partial Public Class frmUsbio
#Region "宣言部"

    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Public Declare Function CreateFileA Lib "kernel32" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Public Declare Function FormatMessageA Lib "kernel32" (ByVal dwFlags As Integer, ByRef lpSource As Integer, ByVal dwMessageId As Integer, ByVal dwLanguageZId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As Integer) As Integer
    Public Declare Function HidD_FreePreparsedData Lib "hid.dll" (ByVal PreparsedData As Integer) As Integer
    Public Declare Function HidD_GetAttributes Lib "hid.dll" (ByVal HidDeviceObject As Integer, ByRef Attributes As HIDD_ATTRIBUTES) As Integer
    Public Declare Function HidD_GetHidGuid Lib "hid.dll" (ByRef HidGuid As GUID) As Integer
    Public Declare Function HidD_GetPreparsedData Lib "hid.dll" (ByVal HidDeviceObject As Integer, ByRef PreparsedData As Integer) As Integer
    Public Declare Function HidP_GetCaps Lib "hid.dll" (ByVal PreparsedData As Integer, ByRef Capabilities As HIDP_CAPS) As Integer
    Public Declare Function HidP_GetValueCaps Lib "hid.dll" (ByVal ReportType As Short, ByRef ValueCaps As Byte, ByRef ValueCapsLength As Short, ByVal PreparsedData As Integer) As Integer
    Public Declare Function lstrcpyA Lib "kernel32" (ByVal dest As String, ByVal source As Integer) As String
    Public Declare Function lstrlenA Lib "kernel32" (ByVal source As Integer) As Integer
    Public Declare Function ReadFile Lib "kernel32" (ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
    Public Declare Sub RtlMoveMemory Lib "kernel32" (ByRef Destination As Byte, ByVal Source As IntPtr, ByVal Length As Short)
    Public Declare Function SetupDiCreateDeviceInfoList Lib "setupapi.dll" (ByRef ClassGuid As GUID, ByVal hwndParent As Integer) As Integer
    Public Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" (ByVal DeviceInfoSet As Integer) As Integer
    Public Declare Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" (ByVal DeviceInfoSet As Integer, ByVal DeviceInfoData As Integer, ByRef InterfaceClassGuid As GUID, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Integer
    Public Declare Function SetupDiGetClassDevsA Lib "setupapi.dll" (ByRef ClassGuid As GUID, <MarshalAs(UnmanagedType.LPStr)> ByVal Enumerator As String, ByVal hwndParent As Integer, ByVal Flags As Integer) As Integer
    Public Declare Function SetupDiGetDeviceInterfaceDetailA Lib "setupapi.dll" (ByVal DeviceInfoSet As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As Integer) As Integer
    Public Declare Function WriteFile Lib "kernel32" (ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Integer

    Public Const DIGCF_PRESENT As Integer = 2
    Public Const DIGCF_DEVICEINTERFACE As Integer = &H10
    Public Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = &H1000
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const FILE_SHARE_READ As Integer = 1
    Public Const FILE_SHARE_WRITE As Integer = 2
    Public Const OPEN_EXISTING As Integer = 3
    Public Const INVALID_HANDLE_VALUE As Integer = -1
    Public Const MyVendorID As Integer = &H1352 'Your Device's Vendor ID
    ''' <summary>
    ''' Any of these product IDs is accepted together with MyVendorID.
    ''' </summary>
    Public MyProductIDs As Short() = {&H110, &H111, &H120, &H121} 'Your Product ID(s)
    Public Declare Function GetTickCount Lib "kernel32" () As Integer

    ''' <summary>
    ''' Pack:=1 removes padding so each layout matches the byte offsets the native calls use.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure HIDD_ATTRIBUTES
        Dim Size As Integer
        ' Matches the Vendor ID and Product ID provided by the USB I/O unit.
        Dim VendorID As Short
        Dim ProductID As Short
        Dim VersionNumber As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure GUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> _
            Public Data4() As Byte
    End Structure 'GUID

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure HIDP_CAPS
        Dim Usage As Short
        Dim UsagePage As Short
        Dim InputReportByteLength As Short
        Dim OutputReportByteLength As Short
        Dim FeatureReportByteLength As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> _
            Public Reserved() As Short
        Dim NumberLinkCollectionNodes As Short
        Dim NumberInputButtonCaps As Short
        Dim NumberInputValueCaps As Short
        Dim NumberInputDataIndices As Short
        Dim NumberOutputButtonCaps As Short
        Dim NumberOutputValueCaps As Short
        Dim NumberOutputDataIndices As Short
        Dim NumberFeatureButtonCaps As Short
        Dim NumberFeatureValueCaps As Short
        Dim NumberFeatureDataIndices As Short
    End Structure 'HIDP_CAPS

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure SP_DEVICE_INTERFACE_DATA
        Dim cbSize As Integer
        Dim InterfaceClassGuid As GUID
        Dim Flags As Integer
        Dim Reserved As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure SP_DEVICE_INTERFACE_DETAIL_DATA
        Dim cbSize As Integer
        Public DevicePath As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure SP_DEVINFO_DATA
        Dim cbSize As Integer
        Dim ClassGuid As GUID
        Dim DevInst As Integer
        Dim Reserved As Integer
    End Structure

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' -1 equals INVALID_HANDLE_VALUE and means no device handle has been assigned.
    ''' </summary>
    Public HidDevice As Integer = -1
    Public Capabilities As HIDP_CAPS
    Dim m_P1Byte As Byte = 0
    Friend ReadOnly Property P1Byte() As Byte
        Get
            Return m_P1Byte
        End Get
    End Property

#End Region

#Region "メソッド"

    ''' <summary>
    ''' USBコントローラボードと接続する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ConnectDevice() As Integer
        Try
            Dim DeviceAttributes As HIDD_ATTRIBUTES
            Dim DeviceInfoData As SP_DEVINFO_DATA
            Dim DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA
            Dim DeviceInterfaceDetailData As SP_DEVICE_INTERFACE_DETAIL_DATA
            Dim DeviceInterfaceDetailDataSize As Integer
            Dim DeviceInterfaceGUID As GUID
            Dim DevInfo As Integer
            Dim MemberIndex As Integer
            Dim PreparsedData As Integer
            Dim RequiredSize As Integer
            Dim Security As SECURITY_ATTRIBUTES

            ' API function: 'HidD_GetHidGuid
            ' Get the device's GUID
            Dim Result As Integer
            Result = HidD_GetHidGuid(DeviceInterfaceGUID)

            ' API function: 'SetupDiGetClassDevs
            ' Create a device list based on PID, VID, and GUID
            DevInfo = SetupDiGetClassDevsA(DeviceInterfaceGUID, vbNullString, 0, (DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE))

            MemberIndex = 0

            Do
                DeviceInterfaceData.cbSize = Marshal.SizeOf(DeviceInterfaceData)

                ' API function: 'SetupDiEnumDeviceInterfaces
                ' Determine if we've reached the last device in the list
                Result = SetupDiEnumDeviceInterfaces(DevInfo, 0, _
                             DeviceInterfaceGUID, _
                             MemberIndex, _
                             DeviceInterfaceData)

                If Result = 0 Then
                    ' When enumeration ends with no matching unit, the function returns early.
                    ' Capabilities stay unread and the connect button stays enabled.
                    SetupDiDestroyDeviceInfoList(DevInfo)
                    Exit Function
                End If

                ' Fill an SP_DEVINFO_DATA structure with info about the device
                DeviceInfoData.cbSize = Marshal.SizeOf(DeviceInfoData)

                ' API function: 'SetupDiGetDeviceInterfaceDetail
                ' Get buffer size for the call
                Result = SetupDiGetDeviceInterfaceDetailA(DevInfo, DeviceInterfaceData, _
                                                          0, 0, RequiredSize, 0)

                DeviceInterfaceDetailDataSize = RequiredSize

                ' Fill an SP_DETAILBUFFER structure with info about the device
                DeviceInterfaceDetailData.cbSize = Marshal.SizeOf(DeviceInterfaceDetailData)

                ' Get the buffer size
                Dim detailDataBuffer(RequiredSize) As Byte

                ' Allocate some unmanaged memory for the structure
                Dim detailDataBufferHandle As IntPtr = _
                  Marshal.AllocHGlobal(Marshal.SizeOf(DeviceInterfaceDetailData))

                ' Convert the structure to an array of bytes 
                Marshal.StructureToPtr(DeviceInterfaceDetailData, detailDataBufferHandle, False)

                ' Transfer the first 4 bytes into the array. These hold the size as an integer
                RtlMoveMemory(detailDataBuffer(0), detailDataBufferHandle, 4)
                Marshal.FreeHGlobal(detailDataBufferHandle)
                ' Find out where the memory allocated to the array is stored
                Dim pDevicePathName As GCHandle = GCHandle.Alloc(detailDataBuffer, GCHandleType.Pinned)
                Dim detailDataBuffPtr As IntPtr = pDevicePathName.AddrOfPinnedObject()
                ' Read the path to the device into an array
                ' by passing a memory location that points to the array

                'API function: 'SetupDiGetDeviceInterfaceDetail 
                ' Get details about the device - specifically, the DevicePath 
                ' Note: There are 2 calls to this API. The first gets the size,
                ' the second gets the info.
                ' The pointer goes as it is: cut to 32 bits it would miss the buffer on a 64-bit
                ' process.
                Result = SetupDiGetDeviceInterfaceDetailA(DevInfo, DeviceInterfaceData, _
                                                          detailDataBuffPtr, _
                                                          DeviceInterfaceDetailDataSize, _
                                                          RequiredSize, 0)

                ' Now we have the path info in array and can free the dynamically allocated memory
                pDevicePathName.Free()

                'Convert the array containing the Device path to text
                Dim DevicePathName As String
                ' Trailing NUL bytes stay in the string. The ANSI CreateFile call reads the path
                ' only up to the first NUL.
                DevicePathName = System.Text.Encoding.GetEncoding("Shift-JIS").GetString(detailDataBuffer)
                ' The first four array elements comprise the size, so they are ignored. 
                DevicePathName = DevicePathName.Substring(4)

                ' Get a handle to the device. 
                Security.nLength = 12
                Security.lpSecurityDescriptor = 0
                Security.bInheritHandle = 0

                ' API function: 'CreateFile
                ' Open the device to obtain a Device Handle
                HidDevice = CreateFileA(DevicePathName, GENERIC_READ Or GENERIC_WRITE, _
                                        FILE_SHARE_READ Or FILE_SHARE_WRITE, Security, OPEN_EXISTING, 0, 0)

                ' Interfaces that cannot be opened for read and write are skipped.
                If HidDevice <> INVALID_HANDLE_VALUE Then
                    DeviceAttributes.Size = Marshal.SizeOf(DeviceAttributes)

                    ' API function: 'HidD_GetAttributes
                    ' Fills the 'DeviceAttributes' structure 
                    ' containing the Vendor ID and Product ID.
                    Result = HidD_GetAttributes(HidDevice, DeviceAttributes)

                    ' Do the Product and Vendor IDs match the USB I/O unit?
                    If ((DeviceAttributes.VendorID = MyVendorID) And _
                        (Array.IndexOf(MyProductIDs, DeviceAttributes.ProductID) >= 0)) Then
                        ' The matching handle stays open in HidDevice and is used for all later
                        ' reports.
                        Exit Do
                    Else
                        ' Close the handle and continue looking
                        Result = CloseHandle(HidDevice)
                        HidDevice = INVALID_HANDLE_VALUE
                    End If
                End If

                MemberIndex = MemberIndex + 1
            Loop
            SetupDiDestroyDeviceInfoList(DevInfo)

            ' API function: 'HidD_GetPreparsedData 
            ' Read in a pointer to a structure 
            ' Needed for API calls that follow
            HidD_GetPreparsedData(HidDevice, PreparsedData)

            ' API function: 'HidP_GetCaps 
            ' Find out the device's capabilities
            ' This is where you find out the device's Input 
            ' and Output report buffer sizes
            ' and can determine the parameters to use in the 'HidP_SetData and 
            ' HidP_GetData calls, such as 'ByteLength.
            HidP_GetCaps(PreparsedData, Capabilities)
            HidD_FreePreparsedData(PreparsedData)

            ' The button is disabled only after the capabilities are read, so a failed search can
            ' be retried.
            btnConnect.Enabled = False
        Catch
            MsgBox("I/O controller connection failed.", MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' USBコントローラボードとの接続を閉じる
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DisconnectDevice() As Integer
        ' -1 means no handle was ever assigned.
        If HidDevice <> -1 Then
            CloseHandle(HidDevice)
            HidDevice = -1
        End If
    End Function

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        ConnectDevice()
    End Sub

    ''' <summary>
    ''' USBボードに信号を送る
    ''' </summary>
    ''' <param name="byteSend">送信信号</param>
    ''' <returns>戻ってくる信号</returns>
    ''' <remarks></remarks>
    Friend Function SendAndReceiveReport(ByRef byteSend As Byte()) As Byte()
        ' Static keeps the count across calls for this form instance. The count is shown on
        ' FrmMain (lblErrCnt).
        Static nErrCnt As Integer = 0
        Dim bytesRead As Integer
        Dim bytesWritten As Integer
        Dim nRetry As Integer = 0
        ' Buffer sizes come from Capabilities, which only a completed ConnectDevice fills. Before
        ' that the lengths are 0, the arrays are empty, and indexing byte 64 throws.
        Dim byteRecv(Capabilities.InputReportByteLength - 1) As Byte
        Try
            WriteFile(HidDevice, byteSend(0), Capabilities.OutputReportByteLength, bytesWritten, 0)

            For nRetry = 0 To 99
                ReadFile(HidDevice, byteRecv(0), Capabilities.InputReportByteLength, bytesRead, 0)
                ' Byte 64 is the sequence slot. A reply counts as the answer to this request only
                ' when it echoes the same byte there. Other reports are read and discarded, up to
                ' 100 reads.
                If byteSend(64) = byteRecv(64) Then
                    Exit For
                End If
            Next
            ' When no reply matched, the For loop runs out and leaves nRetry at 100. Only an Exit
            ' For keeps it at 99 or below.
            If (nRetry > 99) Then
                ' The counter rises only when the flag goes from clear to set. A run of failed
                ' exchanges counts once until a good exchange clears the flag again.
                If My.Forms.FrmMain.IsUsbIoFault = False Then
                    nErrCnt += 1
                    My.Forms.FrmMain.lblErrCnt.Text = nErrCnt.ToString
                End If
                My.Forms.FrmMain.IsUsbIoFault = True
            Else
                ' A matched reply clears the flag, so the next failure is counted again.
                My.Forms.FrmMain.IsUsbIoFault = False
            End If
            SendAndReceiveReport = byteRecv
        Catch ex As Exception
            MsgBox("I/O controller SendAndRecv failed.  Check connection to USB I/O unit." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            ' The receive buffer is returned as it stands, all zeros if no read completed.
            SendAndReceiveReport = byteRecv
        End Try
    End Function

    ''' <summary>
    ''' 送信受信ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSendRecv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendRecv.Click
        ' Any bad text in the boxes lands in ErrHandler and only shows the message. Examples are a
        ' value CByte rejects or more values than the report holds.
        On Error GoTo ErrHandler
        Dim byteSend(Capabilities.OutputReportByteLength - 1) As Byte
        Dim byteRecv(Capabilities.InputReportByteLength - 1) As Byte
        Dim a_sTmp() As String = Split(txtSendData.Text, ",")
        Dim bytesWritten, bytesRead As Integer
        Dim nRetry As Integer = 0
        Dim i As Integer

        byteSend(0) = 0
        ' CByte accepts hex text with the "&h" prefix, as in the box defaults.
        byteSend(1) = CByte(txtCmd.Text)
        ' Values fill from index 2. Byte 64 carries the sequence, so 62 values fill indexes 2 to
        ' 63.
        For i = 0 To UBound(a_sTmp)
            byteSend(i + 2) = CByte(Trim(a_sTmp(i)))
        Next i
        byteSend(64) = CByte(txtSendSeq.Text)

        WriteFile(HidDevice, byteSend(0), Capabilities.OutputReportByteLength, bytesWritten, 0)
        Do
            ' Reading repeats until byte 64 equals the entered sequence, up to 100 reads.
            ReadFile(HidDevice, byteRecv(0), Capabilities.InputReportByteLength, bytesRead, 0)
            nRetry += 1
        Loop Until CByte(txtSendSeq.Text) = byteRecv(64) OrElse nRetry >= 100

        ' Prefixing "0" and keeping the last two characters pads to two hex digits. For example, 5
        ' gives "05" and 171 gives "AB".
        Dim strResCmd As String = "0" & Hex(byteRecv(1))
        txtRcvCmd.Text = "&h" & strResCmd.Substring(strResCmd.Length - 2)
        txtRcvData.Text = ""
        ' Bytes 2 to UBound-1 are listed here. Byte 64 is shown separately as the sequence.
        For i = 2 To UBound(byteRecv) - 1
            If i > 2 Then txtRcvData.Text = txtRcvData.Text & ","
            Dim strRes As String = "0" & Hex(byteRecv(i))
            txtRcvData.Text = txtRcvData.Text & "&h" & strRes.Substring(strRes.Length - 2)
        Next i
        Dim strResSeq As String = "0" & Hex(byteRecv(64))
        txtRcvSeq.Text = "&h" & strResSeq.Substring(strResSeq.Length - 2)
        Exit Sub

ErrHandler:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' USBを解放
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmUsbio_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If HidDevice <> -1 Then CloseHandle(HidDevice)
    End Sub

    ''' <summary>
    ''' Port2 OutputCont click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPort2OutputCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPort2OutputCont.Click
        ' The box holds hex digits without a prefix, so "1F" becomes 31. Empty text, non-hex text
        ' or values above FF make CByte throw.
        Call SetPort2Output(CByte("&H" & txtPort2.Text))
    End Sub


    ''' <summary>
    ''' ポート出力
    ''' </summary>
    ''' <param name="byOutput">出力するデータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SetPort2Output(ByVal byOutput As Byte) As Integer
        Try
            Dim byteSend(Capabilities.OutputReportByteLength - 1) As Byte
            byteSend(0) = 0
            byteSend(1) = &H22
            byteSend(2) = 2
            byteSend(3) = byOutput
            byteSend(4) = 0
            byteSend(5) = 0
            ' Bytes 6 to 63 repeat the four-byte pattern in bytes 2 to 5 (2, byOutput, 0, 0). For
            ' example, byte 6 copies byte 2, byte 7 copies byte 3, and byte 63 copies byte 3.
            Dim j As Integer = 2
            For i As Integer = 6 To 63
                If j > 5 Then
                    j = 2
                End If
                byteSend(i) = byteSend(j)
                j = j + 1
            Next
            ' The command code also goes in the sequence slot, so SendAndReceiveReport matches the
            ' reply by this value.
            byteSend(64) = &H22
            SendAndReceiveReport(byteSend)
            ' P1Byte holds the last value passed to either SetPort1Output or SetPort2Output.
            m_P1Byte = byOutput
        Catch ex As Exception
            MsgBox("I/O: P2OutCont failed.  Check connection to USB I/O unit." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' ポート出力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnP1Output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1Output.Click
        ' Port 1 output takes its value from the same txtPort2 box.
        Call SetPort1Output(CByte("&H" & txtPort2.Text))
    End Sub

    ''' <summary>
    ''' ポート出力
    ''' </summary>
    ''' <param name="byOutput">出力するデータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SetPort1Output(ByVal byOutput As Byte) As Integer
        ' This Static flag belongs to the form instance. A call made while another is still inside
        ' SendAndReceiveReport returns -1 without sending. A normal completion returns 0.
        Static bNow As Boolean = False
        Try

            If bNow = True Then
                Return -1
            End If
            bNow = True

            Dim byteSend(Capabilities.OutputReportByteLength - 1) As Byte
            byteSend(0) = 0
            byteSend(1) = &H20
            byteSend(2) = 1
            byteSend(3) = byOutput
            byteSend(64) = &H20
            SendAndReceiveReport(byteSend)
            m_P1Byte = byOutput
            bNow = False
        Catch
            bNow = False
            ' An exception here sets the error flag but does not touch the error counter.
            My.Forms.FrmMain.IsUsbIoFault = True
        End Try
    End Function

    ''' <summary>
    ''' ポート入力ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPort2Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPort2Input.Click
        ' Hex gives no padding or prefix, so the result can be typed straight back for the output
        ' buttons.
        txtPort2.Text = Hex(ReadPort2Input())
    End Sub

    ''' <summary>
    ''' ポート入力
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ReadPort2Input() As Byte
        Try
            Dim byteSend(Capabilities.OutputReportByteLength - 1) As Byte
            byteSend(0) = 0
            ' This sends the same command code as SetPort1Output, with bytes 2 and 3 left at zero.
            ' The input value is taken from reply byte 3.
            byteSend(1) = &H20
            byteSend(64) = &H20
            Dim byteRcv() As Byte = SendAndReceiveReport(byteSend)
            ' If an exception occurs, the function returns 0 after flagging the error.
            ReadPort2Input = byteRcv(3)
        Catch
            My.Forms.FrmMain.IsUsbIoFault = True
        End Try
    End Function
#End Region
End Class
