''' <summary>
''' Joystick hook of the start-up sequence (FrmMain_Load calls OpenJoystick for every edition).
''' No joystick device, driver or setting is defined anywhere in the program, so there is
''' nothing to open: OpenJoystick reports that no joystick is in use.
''' </summary>
Public Class FrmJoystick

    ''' <summary>
    ''' Returns -1: no joystick is connected to the program.
    ''' </summary>
    Friend Function OpenJoystick() As Integer
        Return -1
    End Function

End Class
