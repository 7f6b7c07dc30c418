' Stand-in for LattePanda.Firmata.frmArduino, the form that drives the Arduino of a LattePanda
' board over a serial port with the Firmata protocol, which no package registry serves.
' It is one board with digital pins 0-23 on the serial port it is given, which is opened (Firmata's
' 57600 baud) and must be there: a socat pseudo-terminal stands in for the board's port. A pin that
' Output wrote is an output and keeps its level (frmArduino.OutputBits: bit n = pin n high); every
' other pin is an input with a pull-up. Inputs: frmArduino.InputBits (or the STUB_IO_INPUTS file,
' see StubInputs.vb), bit n = input pin n ON, which pulls it low: ReadInputs gives the level of the
' input pins, 1 high (OFF) and 0 low (ON), and 0 for the output pins. When the levels change, the
' callback set by SetArduinoIOCallbackDelegate gets the new ReadInputs value on the form's thread.
' The inputs are sampled every 50 ms and when InputBits is set.

Namespace LattePanda.Firmata

    Public Class frmArduino
        Inherits Form

        Public Delegate Sub ArduinoIO_Callback_Delegate(ByVal inputs As Integer)

        Private Const PinMask As Integer = &HFFFFFF

        ' The one board, shared by every form that opens it.
        Private Shared inputs As Integer
        Private Shared outputPins As Integer
        Private Shared outputLevels As Integer
        Private Shared openForm As frmArduino
        Private Shared ReadOnly boardLock As New Object

        Private isOpen As Boolean
        Private port As IO.Ports.SerialPort
        Private callback As ArduinoIO_Callback_Delegate
        Private lastInputs As Integer
        Private WithEvents pollTimer As New System.Windows.Forms.Timer

        ''' <summary>
        ''' The input bits, bit n = input pin n ON. Setting them reports a change at once.
        ''' </summary>
        Public Shared Property InputBits() As Integer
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
                Dim frm As frmArduino = openForm
                If frm Is Nothing Then Exit Property
                If frm.InvokeRequired Then
                    frm.BeginInvoke(New MethodInvoker(AddressOf frm.CheckInputs))
                Else
                    frm.CheckInputs()
                End If
            End Set
        End Property

        ''' <summary>
        ''' The output pins' levels, bit n = pin n high.
        ''' </summary>
        Public Shared ReadOnly Property OutputBits() As Integer
            Get
                Return outputLevels And outputPins
            End Get
        End Property

        Public ReadOnly Property opened() As Boolean
            Get
                Return isOpen
            End Get
        End Property

        ''' <summary>
        ''' Opens the board on the serial port portName; showForm shows this form too. False when no
        ''' port is named, the port cannot be opened or another form holds the board.
        ''' </summary>
        Public Function OpenArduino(ByVal portName As String, ByVal showForm As Boolean) As Boolean
            If isOpen Then Return True
            If String.IsNullOrEmpty(portName) Then Return False
            SyncLock boardLock
                If openForm IsNot Nothing Then Return False
                openForm = Me
            End SyncLock
            port = New IO.Ports.SerialPort(portName, 57600)
            Try
                port.Open()
            Catch ex As Exception
                openForm = Nothing
                Return False
            End Try
            isOpen = True
            lastInputs = ReadInputs()
            pollTimer.Interval = 50
            pollTimer.Enabled = True
            If showForm Then Show()
            Return True
        End Function

        Public Sub CloseArduino()
            If Not isOpen Then Exit Sub
            pollTimer.Enabled = False
            port.Close()
            isOpen = False
            SyncLock boardLock
                openForm = Nothing
            End SyncLock
        End Sub

        ''' <summary>
        ''' Makes pin an output at value (0 low, otherwise high). Nothing is written while the board
        ''' is not open.
        ''' </summary>
        Public Sub Output(ByVal pin As Integer, ByVal value As Integer)
            If pin < 0 OrElse pin > 23 Then Throw New ArgumentOutOfRangeException("pin")
            If Not isOpen Then Exit Sub
            SyncLock boardLock
                outputPins = outputPins Or (1 << pin)
                If value = 0 Then
                    outputLevels = outputLevels And Not (1 << pin)
                Else
                    outputLevels = outputLevels Or (1 << pin)
                End If
            End SyncLock
            ' A pin that turns output leaves the inputs; that is no input change to call back.
            lastInputs = ReadInputs()
        End Sub

        ''' <summary>
        ''' The levels of the input pins (bit n = pin n high), or 0 while the board is not open.
        ''' </summary>
        Private Function ReadInputs() As Integer
            If Not isOpen Then Return 0
            Return Not InputBits And PinMask And Not outputPins
        End Function

        Public Sub SetArduinoIOCallbackDelegate(ByVal callback As ArduinoIO_Callback_Delegate)
            Me.callback = callback
        End Sub

        Private Sub pollTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles pollTimer.Tick
            CheckInputs()
        End Sub

        Private Sub CheckInputs()
            If Not isOpen Then Exit Sub
            Dim levels As Integer = ReadInputs()
            If levels = lastInputs Then Exit Sub
            lastInputs = levels
            If callback IsNot Nothing Then callback(levels)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                CloseArduino()
                pollTimer.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
