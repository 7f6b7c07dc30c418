' Holds one analog meter's calibration in image pixels: the pointer pivot and tip, the min, max
' and two optional mid scale points with their values, and the judgment limits.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class AnaMeter_Disp
    Public pt_pointer_rotcenter As Point
    Public pt_pointer_tip As Point
    Public pt_scalemin As Point
    Public pt_scalemax As Point
    Public pt_scalemid1 As Point
    Public pt_scalemid2 As Point
    Public scalemin As Double
    Public scalemax As Double
    Public scalemid1 As Double
    Public scalemid2 As Double
    Public chk_scalemid1 As Boolean
    Public chk_scalemid2 As Boolean
    Public chk_judge As Boolean
    Public judgmin As Double
    Public judgmax As Double
    Function BoundingRectangle() As Rectangle
        BoundingRectangle = New Rectangle()
        ' The pointer length is the radius, so the box is a square centred on the pivot; e.g.
        ' pivot (100,100) and tip (130,140) give length 50 and box (50,50,100,100).
        Dim lenth As Double = Math.Sqrt(Math.Pow(pt_pointer_tip.X - pt_pointer_rotcenter.X, 2) + Math.Pow(pt_pointer_tip.Y - pt_pointer_rotcenter.Y, 2))
        BoundingRectangle.X = pt_pointer_rotcenter.X - lenth
        BoundingRectangle.Y = pt_pointer_rotcenter.Y - lenth
        BoundingRectangle.Width = 2 * lenth
        BoundingRectangle.Height = 2 * lenth
    End Function
End Class
