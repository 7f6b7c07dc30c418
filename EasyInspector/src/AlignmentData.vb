''' <summary>
''' Vote records of the alignment searches in FrmMain. They are Structures, so a fresh array
''' already holds zeroed entries, and Array.Sort orders them by their vote count, smallest first.
''' </summary>
Namespace AlignmentData

    ''' <summary>
    ''' One cell of the Hough circle vote (FrmMain.EdgeCircleSearch FindHoughPeaks).
    ''' </summary>
    Public Structure VotedPoint
        Implements IComparable(Of VotedPoint)

        ''' <summary>Circle centre X in pixels.</summary>
        Public CenterX As Integer
        ''' <summary>Circle centre Y in pixels.</summary>
        Public CenterY As Integer
        ''' <summary>Circle radius in pixels.</summary>
        Public Radius As Integer
        ''' <summary>Number of votes the cell got.</summary>
        Public Votes As Integer
        ''' <summary>1 while the cell is kept, 0 once a stronger nearby circle suppresses it.</summary>
        Public Kept As Integer

        Public Function CompareTo(ByVal other As VotedPoint) As Integer Implements IComparable(Of VotedPoint).CompareTo
            Return Votes.CompareTo(other.Votes)
        End Function
    End Structure

    ''' <summary>
    ''' One (rho, angle) cell of the Hough line vote (FrmMain.DimAngleMath EstimateAngle, ExtractPeakCells).
    ''' </summary>
    Public Structure AccumulatorCell
        Implements IComparable(Of AccumulatorCell)

        ''' <summary>X of the last point that voted, measured from the image centre.</summary>
        Public LastX As Integer
        ''' <summary>Y of the last point that voted, measured from the image centre (up is positive).</summary>
        Public LastY As Integer
        ''' <summary>Angle index (degrees times the bins per degree).</summary>
        Public AngleIndex As Integer
        ''' <summary>Rho index, the distance from the centre plus half the diagonal.</summary>
        Public RhoIndex As Integer
        ''' <summary>Number of votes the cell got.</summary>
        Public Votes As Integer

        Public Function CompareTo(ByVal other As AccumulatorCell) As Integer Implements IComparable(Of AccumulatorCell).CompareTo
            Return Votes.CompareTo(other.Votes)
        End Function
    End Structure

    ''' <summary>
    ''' One (offset, angle) cell of the point-pattern vote (FrmMain.Alignment MatchPatternPoints).
    ''' </summary>
    Public Structure MatchedPoint
        Implements IComparable(Of MatchedPoint)

        ''' <summary>X offset of the model in the target area.</summary>
        Public OffsetX As Integer
        ''' <summary>Y offset of the model in the target area.</summary>
        Public OffsetY As Integer
        ''' <summary>Rotation of the model in degrees.</summary>
        Public Angle As Integer
        ''' <summary>Number of votes the cell got.</summary>
        Public Votes As Integer

        Public Function CompareTo(ByVal other As MatchedPoint) As Integer Implements IComparable(Of MatchedPoint).CompareTo
            Return Votes.CompareTo(other.Votes)
        End Function
    End Structure

    ''' <summary>
    ''' One bin of the angle-difference vote (FrmMain.Alignment FindDominantAngle).
    ''' </summary>
    Public Structure AngleBin
        Implements IComparable(Of AngleBin)

        ''' <summary>Angle difference in degrees, -180 to 180.</summary>
        Public AngleDiff As Integer
        ''' <summary>Number of peak pairs with that difference.</summary>
        Public Count As Integer

        Public Function CompareTo(ByVal other As AngleBin) As Integer Implements IComparable(Of AngleBin).CompareTo
            Return Count.CompareTo(other.Count)
        End Function
    End Structure

End Namespace
