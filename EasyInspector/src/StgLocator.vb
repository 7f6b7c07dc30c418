''' <summary>
''' Holds only public, writable fields with preset defaults: integer jighome_x/y, and Double
''' camview, work and four margin sizes.
''' </summary>
Public Class StgLocator

    Public jighome_x As Integer = 1500
    Public jighome_y As Integer = 1500
    Public camview_w As Double = 80
    Public camview_h As Double = 60
    Public work_w As Double = 510
    Public work_h As Double = 510
    Public margin_l As Double = 20
    Public margin_t As Double = 20
    Public margin_r As Double = 20
    Public margin_b As Double = 20

End Class
