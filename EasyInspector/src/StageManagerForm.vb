' Holds the control fields, constants and shared state of a Windows Forms window, and frees its
' designer components when disposed. Field initializers run first, then New builds the controls,
' so control fields are Nothing until InitializeComponent has run.
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StageManagerForm
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws; when
        ' disposing is False, as from a finalizer, the components are left alone.
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents Teach As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents grbIO As System.Windows.Forms.GroupBox
    Friend WithEvents btnOutputGet As System.Windows.Forms.Button
    Friend WithEvents btnInputGet As System.Windows.Forms.Button
    Friend WithEvents btnOutputSet As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    ''' <summary>
    ''' The lblI and lblO labels come in two sets, each numbered 0 to 7.
    ''' </summary>
    Friend WithEvents lblO7 As System.Windows.Forms.Label
    Friend WithEvents lblI7 As System.Windows.Forms.Label
    Friend WithEvents lblO3 As System.Windows.Forms.Label
    Friend WithEvents lblI3 As System.Windows.Forms.Label
    Friend WithEvents lblO6 As System.Windows.Forms.Label
    Friend WithEvents lblI6 As System.Windows.Forms.Label
    Friend WithEvents lblO2 As System.Windows.Forms.Label
    Friend WithEvents lblI2 As System.Windows.Forms.Label
    Friend WithEvents lblO5 As System.Windows.Forms.Label
    Friend WithEvents lblI5 As System.Windows.Forms.Label
    Friend WithEvents lblO1 As System.Windows.Forms.Label
    Friend WithEvents lblI1 As System.Windows.Forms.Label
    Friend WithEvents lblO4 As System.Windows.Forms.Label
    Friend WithEvents lblI4 As System.Windows.Forms.Label
    Friend WithEvents lblO0 As System.Windows.Forms.Label
    Friend WithEvents lblI0 As System.Windows.Forms.Label
    Friend WithEvents txtEncY As System.Windows.Forms.TextBox
    Friend WithEvents txtEncX As System.Windows.Forms.TextBox
    Friend WithEvents btnEncGetY As System.Windows.Forms.Button
    Friend WithEvents btnEncGetX As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboCommport As System.Windows.Forms.ComboBox
    Friend WithEvents btnDemo As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents chkReverseZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkReverseY As System.Windows.Forms.CheckBox
    Friend WithEvents chkReverseX As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

#Region "Member Variables"

    Const DisabledFlag As Boolean = False
    Const EnabledFlag As Boolean = False
    Const TimeoutMs As Integer = 3000

    ''' <summary>
    ''' These indexes match positions in _axisNames, so _axisNames(AxisYIndex) gives "Y"; changing
    ''' one without the other breaks that pairing.
    ''' </summary>
    Friend AxisXIndex As Integer = 0
    Friend AxisYIndex As Integer = 1
    Friend AxisZIndex As Integer = 2

    Dim _isBusy As Boolean = False
    ''' <summary>
    ''' Created as a field initializer, so it exists before the form's controls do.
    ''' </summary>
    Dim _initializer As New Init()

    ''' <summary>
    ''' These lists start empty and store Object, so each item read back must be cast to its control
    ''' type.
    ''' </summary>
    Dim _arrowButtons As New ArrayList
    Dim _ccwButtons As New ArrayList
    Dim _cwButtons As New ArrayList
    Dim _jogRadios As New ArrayList
    Dim _stepRadios As New ArrayList
    Dim _stepTextBoxes As New ArrayList
    Dim _homeButtons As New ArrayList
    Dim _maxSpeedBoxes As New ArrayList
    Dim _startSpeedBoxes As New ArrayList
    Dim _accelComboBoxes As New ArrayList
    Dim _addressLabels As New ArrayList
    Dim _reverseChecks As New ArrayList
    Dim _inputLabels As New ArrayList
    Dim _outputLabels As New ArrayList

    Dim _axisNames() As String = {"X", "Y", "Z"}
    ''' <summary>
    ''' Space, carriage return, line feed and tab, suitable for String.Trim to strip padding and
    ''' line endings from text.
    ''' </summary>
    Dim _trimChars() As Char = {" "C, ChrW(13), ChrW(10), ChrW(9)}

#End Region

    ''' <summary>
    ''' timeGetTime returns milliseconds since Windows started as a 32-bit count. Read as a signed
    ''' Integer, it turns negative after about 24.8 days and wraps after about 49.7 days.
    ''' </summary>
    Public Declare Ansi Function timeGetTime Lib "winmm.dll" () As Integer

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched, since the WithEvents
    ''' fields stay Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
