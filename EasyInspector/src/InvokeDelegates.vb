''' <summary>
''' Runs FrmMain.HandleReceivedMessage on the UI thread for the TCP listener; the returned text
''' is the reply sent back to the client.
''' </summary>
Public Delegate Function dlgMsgReceived(ByVal receivedText As String) As String

''' <summary>
''' Runs FrmMain.OnBaumerImageReceived on the UI thread for a frame from a Baumer camera.
''' </summary>
Public Delegate Function BaumerProcessDelegate(ByVal cameraObject As Object, ByRef bgImage As BGAPI.Image) As Integer
