''' <summary>
''' Declares the splash form class, which adds no members of its own.
''' </summary>
Public Class frmSplash

End Class
