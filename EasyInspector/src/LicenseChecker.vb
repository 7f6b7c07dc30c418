Imports hasp_net_windows

''' <summary>
''' The USB licence key (HASP). The key has one feature per edition, numbered as the editions that
''' FrmMain takes from smethod_0: 0 (1 or unlimited clients, per fnc.ini), 1, 2 (EI310) and 3
''' (EI710). The edition is the highest of them that the key knows; -1 means no key answered.
''' </summary>
Public Class LicenseChecker

    Private Const HighestEdition As Integer = 3

    ''' <summary>
    ''' The edition of the key, or -1 when no key answers. An edition whose licence has run out is
    ''' still returned; smethod_1 tells it apart.
    ''' </summary>
    Friend Shared Function smethod_0() As Integer
        Dim status As HaspStatus
        For edition As Integer = HighestEdition To 0 Step -1
            status = LoginStatus(edition)
            If status = HaspStatus.StatusOk OrElse status = HaspStatus.FeatureExpired Then
                Return edition
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' True when the key refuses the program a session: no key, or the licence of its edition has
    ''' run out.
    ''' </summary>
    Friend Shared Function smethod_1() As Boolean
        Dim edition As Integer = smethod_0()
        If edition < 0 Then Return True
        Return LoginStatus(edition) <> HaspStatus.StatusOk
    End Function

    ''' <summary>
    ''' The edition for the HASPVERSION? command, read from the key when the command comes.
    ''' </summary>
    Friend Shared Function CheckDG200Ver() As Integer
        Return smethod_0()
    End Function

    ''' <summary>
    ''' Asked on every USB device change: True when no key answers any more, so that the main
    ''' form marks its title.
    ''' </summary>
    Friend Shared Function IsAuto() As Boolean
        Return smethod_0() < 0
    End Function

    Private Shared Function LoginStatus(ByVal feature As Integer) As HaspStatus
        Dim key As New Hasp(HaspFeature.FromFeature(feature))
        Dim status As HaspStatus = key.Login()
        If status = HaspStatus.StatusOk Then
            key.Logout()
        End If
        Return status
    End Function

End Class
