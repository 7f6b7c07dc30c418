''' <summary>
''' Stands in for the image resources of the splash screens and of frmCompare's settings button,
''' which the project does not have. Each call returns a new blank (fully transparent) bitmap of
''' the size the image is shown at: splash-sized for the splash screens, icon-sized for the
''' button.
''' </summary>
Public Class SplashImages
    Private Shared ReadOnly SplashSize As New Size(480, 300)
    Private Shared ReadOnly IconSize As New Size(32, 32)

    Friend Shared Function GetSplashImage() As Image
        Return New Bitmap(SplashSize.Width, SplashSize.Height)
    End Function

    Friend Shared Function GetMs11Image() As Image
        Return New Bitmap(SplashSize.Width, SplashSize.Height)
    End Function

    Friend Shared Function GetTalvatoImage() As Image
        Return New Bitmap(SplashSize.Width, SplashSize.Height)
    End Function

    Friend Shared Function GetObvolixImage() As Image
        Return New Bitmap(SplashSize.Width, SplashSize.Height)
    End Function

    Friend Shared Function GetPridevelImage() As Image
        Return New Bitmap(SplashSize.Width, SplashSize.Height)
    End Function

    Friend Shared Function GetGearImage() As Image
        Return New Bitmap(IconSize.Width, IconSize.Height)
    End Function

    Friend Shared Function GetLeftArrowImage() As Image
        Return New Bitmap(IconSize.Width, IconSize.Height)
    End Function
End Class
