''' <summary>
''' Remote window of the EI ROBO editions. The program only ends it on exit
''' (FrmMain_FormClosing); it holds no connection, so Terminate just closes it.
''' </summary>
Public Class FrmRemote

    Friend Sub Terminate()
        Me.Close()
    End Sub

End Class
