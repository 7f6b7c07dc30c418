''' <summary>
''' Facility configuration window of the EI ROBO editions. The program only ends it on exit
''' (FrmMain_FormClosing); it holds no device or file, so Terminate just closes it.
''' </summary>
Public Class FrmConfig_Facility

    Friend Sub Terminate()
        Me.Close()
    End Sub

End Class
