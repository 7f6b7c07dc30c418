' Settings form whose constructor builds the designer layout, and whose Dispose releases the
' designer's component container before the base form cleans up.
Partial Public Class FrmSettings
    Inherits System.Windows.Forms.Form


#Region "Declarations"

    Friend HotPixelCheckRequested As Boolean = False
    ''' <summary>
    ''' A bound of 63 gives 64 slots, indexed 0 through 63.
    ''' </summary>
    Dim ActionButtons(63) As System.Windows.Forms.Button, StatusLabels(63) As System.Windows.Forms.Label
    Friend ShowPassFailCount As Boolean = False
    Dim NavigationButtons(63) As System.Windows.Forms.Button


#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Dispose überschreibt den Löschvorgang der Form zum Bereinigen der Komponentenliste.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso skips the Nothing check's right side, so components is touched only when
        ' explicitly disposing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.

End Class
