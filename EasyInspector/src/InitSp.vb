''' <summary>
''' Plain field holder for form position and size (defaulting to 240 by 240), count texts, last
''' model, tab index and two option flags.
''' </summary>
Public Class InitSp
    Public TotalCountText As String
    Public NgCountText As String
    Public lblok As String

    Public frmleft As Integer
    Public frmtop As Integer
    Public FormWidth As Integer = 240
    Public frmheight As Integer = 240
    Public lastmodel As String

    Public tabp As Integer
    Public chkpauseonfail As Boolean
    Public chknextrow As Boolean
End Class
