''' <summary>
''' Clamped cubic spline through the points (XValues(i), YValues(i)), with the given slopes at the
''' first and last point. It is shared state: Reset, set both slopes and both value arrays, check
''' IsReady, then Interpolate. Reset puts both slopes back to 0.
''' </summary>
Public Class SplineInterpolator
    Private Shared xValues() As Double
    Private Shared yValues() As Double
    Private Shared startSlope As Double
    Private Shared endSlope As Double
    ''' <summary>
    ''' Second derivatives at the points. Nothing until Interpolate needs them after a change.
    ''' </summary>
    Private Shared secondDerivs() As Double

    Friend Shared Sub Reset()
        xValues = Nothing
        yValues = Nothing
        startSlope = 0
        endSlope = 0
        secondDerivs = Nothing
    End Sub

    Friend Shared Sub SetXValues(ByVal values() As Double)
        xValues = CType(values.Clone, Double())
        secondDerivs = Nothing
    End Sub

    Friend Shared Sub SetYValues(ByVal values() As Double)
        yValues = CType(values.Clone, Double())
        secondDerivs = Nothing
    End Sub

    Friend Shared Sub SetStartSlope(ByVal slope As Double)
        startSlope = slope
        secondDerivs = Nothing
    End Sub

    Friend Shared Sub SetEndSlope(ByVal slope As Double)
        endSlope = slope
        secondDerivs = Nothing
    End Sub

    ''' <summary>
    ''' True when both arrays are set, have the same length of at least 2, and the x values rise
    ''' strictly.
    ''' </summary>
    Friend Shared Function IsReady() As Boolean
        If IsNothing(xValues) OrElse IsNothing(yValues) Then Return False
        If xValues.Length < 2 OrElse xValues.Length <> yValues.Length Then Return False
        For i As Integer = 1 To xValues.Length - 1
            If Not xValues(i) > xValues(i - 1) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Value of the spline at x. Outside the first or last point the end piece is extended.
    ''' </summary>
    Friend Shared Function Interpolate(ByVal x As Double) As Double
        If Not IsReady() Then Throw New InvalidOperationException("The spline has no valid points.")
        If IsNothing(secondDerivs) Then ComputeSecondDerivs()

        ' The piece k runs from xValues(k) to xValues(k + 1).
        Dim k As Integer = 0
        Do While k < xValues.Length - 2 AndAlso x > xValues(k + 1)
            k += 1
        Loop

        Dim h As Double = xValues(k + 1) - xValues(k)
        Dim a As Double = (xValues(k + 1) - x) / h
        Dim b As Double = (x - xValues(k)) / h
        Return a * yValues(k) + b * yValues(k + 1) + ((a * a * a - a) * secondDerivs(k) + (b * b * b - b) * secondDerivs(k + 1)) * h * h / 6
    End Function

    ''' <summary>
    ''' Solves the tridiagonal system for the second derivatives, with the first derivative fixed
    ''' to startSlope at the first point and to endSlope at the last.
    ''' </summary>
    Private Shared Sub ComputeSecondDerivs()
        Dim n As Integer = xValues.Length
        Dim m(n - 1) As Double
        Dim u(n - 1) As Double
        Dim sig As Double
        Dim p As Double

        m(0) = -0.5
        u(0) = (3 / (xValues(1) - xValues(0))) * ((yValues(1) - yValues(0)) / (xValues(1) - xValues(0)) - startSlope)

        For i As Integer = 1 To n - 2
            sig = (xValues(i) - xValues(i - 1)) / (xValues(i + 1) - xValues(i - 1))
            p = sig * m(i - 1) + 2
            m(i) = (sig - 1) / p
            u(i) = (yValues(i + 1) - yValues(i)) / (xValues(i + 1) - xValues(i)) - (yValues(i) - yValues(i - 1)) / (xValues(i) - xValues(i - 1))
            u(i) = (6 * u(i) / (xValues(i + 1) - xValues(i - 1)) - sig * u(i - 1)) / p
        Next

        Dim qn As Double = 0.5
        Dim un As Double = (3 / (xValues(n - 1) - xValues(n - 2))) * (endSlope - (yValues(n - 1) - yValues(n - 2)) / (xValues(n - 1) - xValues(n - 2)))
        m(n - 1) = (un - qn * u(n - 2)) / (qn * m(n - 2) + 1)

        For i As Integer = n - 2 To 0 Step -1
            m(i) = m(i) * m(i + 1) + u(i)
        Next

        secondDerivs = m
    End Sub
End Class
