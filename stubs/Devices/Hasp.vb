' Stand-in for the Sentinel HASP licence-key .NET API (hasp_net_windows), which no package
' registry serves. It stands in for a key that is never plugged in: every login, for any feature,
' answers that no key is there. Only what LicenseChecker calls is here.

Namespace hasp_net_windows

    Public Enum HaspStatus
        StatusOk = 0
        HaspNotFound = 7
        FeatureExpired = 41
    End Enum

    Public Class HaspFeature
        Private ReadOnly id As Integer

        Private Sub New(ByVal id As Integer)
            Me.id = id
        End Sub

        Public Shared Function FromFeature(ByVal featureId As Integer) As HaspFeature
            Return New HaspFeature(featureId)
        End Function
    End Class

    Public Class Hasp
        Private ReadOnly feature As HaspFeature

        Public Sub New(ByVal feature As HaspFeature)
            Me.feature = feature
        End Sub

        ''' <summary>
        ''' Opens a session on the feature of the key. There is no key.
        ''' </summary>
        Public Function Login() As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        ''' <summary>
        ''' Closes the session. There is no key, so there is none to close.
        ''' </summary>
        Public Function Logout() As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function
    End Class

End Namespace
