' Stand-in for the CONTEC-style API-DIO driver module (DioDriver: DioInit, DioOutBit, DioInpBit,
' DioNotifyInterrupt, DioSetDigitalFilter), which no package registry serves.
' It is one board, registered under the device name "DIO000", with 16 input and 16 output bits.
' The outputs keep what DioOutBit wrote (DioDriver.OutputBits reads them back). Inputs:
' DioDriver.InputBits (or the STUB_IO_INPUTS file, see StubInputs.vb), bit n = input n, read by
' DioInpBit as 1 while ON. An input bit registered with DioNotifyInterrupt posts message 4864 to
' the window given, on that window's thread, when it changes as registered (1 = from 0 to 1,
' 2 = from 1 to 0; 0 removes it): WParam the device id, LParam the bit number in the low word and
' the change in the high word. The inputs are sampled every 50 ms and when InputBits is set.
' Return codes: 0 success, 1 no device of that name, 2 device not initialised, 3 parameter out of
' range.
Imports System.Reflection

Public Module DioDriver
    Private Const BoardName As String = "DIO000"
    Private Const BitCount As Integer = 16
    Private Const InterruptMessage As Integer = 4864

    Private Const ErrDeviceName As Integer = 1
    Private Const ErrNotInitialized As Integer = 2
    Private Const ErrParameter As Integer = 3

    Private initialized As Boolean
    Private outputs As Integer
    Private inputs As Integer
    Private lastInputs As Integer
    ' Change wanted (1 or 2) and window, per registered input bit.
    Private ReadOnly notifyChange As New Dictionary(Of Integer, Integer)
    Private ReadOnly notifyWindow As New Dictionary(Of Integer, Integer)
    Private ReadOnly boardLock As New Object
    Private WithEvents pollTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The input bits, bit n = input n ON. Setting them reports a registered change at once.
    ''' </summary>
    Public Property InputBits() As Integer
        Get
            SyncLock boardLock
                ReadInputFile(inputs)
                Return inputs
            End SyncLock
        End Get
        Set(ByVal value As Integer)
            SyncLock boardLock
                inputs = value
            End SyncLock
            CheckInterrupts()
        End Set
    End Property

    ''' <summary>
    ''' The output bits as last written.
    ''' </summary>
    Public ReadOnly Property OutputBits() As Integer
        Get
            Return outputs
        End Get
    End Property

    Public Function DioInit(ByVal deviceName As String, ByRef id As Short) As Integer
        If Not String.Equals(deviceName, BoardName, StringComparison.OrdinalIgnoreCase) Then Return ErrDeviceName
        id = 0
        initialized = True
        Return 0
    End Function

    Public Function DioOutBit(ByVal id As Short, ByVal bitNo As Short, ByVal data As Byte) As Integer
        If Not IsValid(id) Then Return ErrNotInitialized
        If bitNo < 0 OrElse bitNo >= BitCount OrElse data > 1 Then Return ErrParameter
        If data = 1 Then
            outputs = outputs Or (1 << bitNo)
        Else
            outputs = outputs And Not (1 << bitNo)
        End If
        Return 0
    End Function

    Public Function DioInpBit(ByVal id As Short, ByVal bitNo As Short, ByRef data As Byte) As Integer
        If Not IsValid(id) Then Return ErrNotInitialized
        If bitNo < 0 OrElse bitNo >= BitCount Then Return ErrParameter
        data = CByte((InputBits >> bitNo) And 1)
        Return 0
    End Function

    Public Function DioNotifyInterrupt(ByVal id As Short, ByVal bitNo As Short, ByVal change As Short, ByVal hWnd As Integer) As Integer
        If Not IsValid(id) Then Return ErrNotInitialized
        If bitNo < 0 OrElse bitNo >= BitCount OrElse change < 0 OrElse change > 2 Then Return ErrParameter
        SyncLock boardLock
            If change = 0 Then
                notifyChange.Remove(bitNo)
                notifyWindow.Remove(bitNo)
            Else
                ReadInputFile(inputs)
                If notifyChange.Count = 0 Then lastInputs = inputs
                notifyChange(bitNo) = change
                notifyWindow(bitNo) = hWnd
            End If
        End SyncLock
        ' The timer samples on the thread that registered, the window's thread.
        If pollTimer Is Nothing Then
            pollTimer = New System.Windows.Forms.Timer
            pollTimer.Interval = 50
            pollTimer.Enabled = True
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The stand-in's inputs do not bounce, so the filter (0 = off to 20) has nothing to remove;
    ''' the value is only checked.
    ''' </summary>
    Public Function DioSetDigitalFilter(ByVal id As Short, ByVal filterValue As Short) As Integer
        If Not IsValid(id) Then Return ErrNotInitialized
        If filterValue < 0 OrElse filterValue > 20 Then Return ErrParameter
        Return 0
    End Function

    Private Function IsValid(ByVal id As Short) As Boolean
        Return initialized AndAlso id = 0
    End Function

    Private Sub pollTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles pollTimer.Tick
        CheckInterrupts()
    End Sub

    ''' <summary>
    ''' Posts message 4864 for each registered bit that changed as registered since the last sample.
    ''' </summary>
    Private Sub CheckInterrupts()
        Dim posts As New List(Of Message)
        SyncLock boardLock
            If notifyChange.Count = 0 Then Exit Sub
            ReadInputFile(inputs)
            For Each bitNo As Integer In notifyChange.Keys
                Dim was As Integer = (lastInputs >> bitNo) And 1
                Dim isNow As Integer = (inputs >> bitNo) And 1
                If (notifyChange(bitNo) = 1 AndAlso was = 0 AndAlso isNow = 1) OrElse (notifyChange(bitNo) = 2 AndAlso was = 1 AndAlso isNow = 0) Then
                    posts.Add(Message.Create(New IntPtr(notifyWindow(bitNo)), InterruptMessage, IntPtr.Zero, New IntPtr((notifyChange(bitNo) << 16) Or bitNo)))
                End If
            Next
            lastInputs = inputs
        End SyncLock

        For Each m As Message In posts
            Dim target As Control = Control.FromHandle(m.HWnd)
            If target IsNot Nothing AndAlso target.IsHandleCreated Then
                target.BeginInvoke(New Action(Of Control, Message)(AddressOf Deliver), target, m)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hands the message to the window's own WndProc, as the message queue would.
    ''' </summary>
    Private Sub Deliver(ByVal target As Control, ByVal m As Message)
        Dim wndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
        wndProc.Invoke(target, New Object() {m})
    End Sub

End Module
