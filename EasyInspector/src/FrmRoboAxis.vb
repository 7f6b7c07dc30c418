''' <summary>
''' Axis hook of the EI ROBO editions (FrmMain_Load calls SetUpAxes before the point list is set
''' up). The axes themselves are set up by the edition's stage form (StageControlForm for
''' EI ROBO - F, StageManagerForm for EI ROBO - O); nothing else about this step is defined in
''' the program, so SetUpAxes has no work of its own and returns 0.
''' </summary>
Public Class FrmRoboAxis

    Friend Function SetUpAxes() As Integer
        Return 0
    End Function

End Class
