''' <summary>
''' One step of the concierge (frmConci): the question, up to three answers, and the step each
''' answer leads to.
''' </summary>
Public Class QuestionStep
    Public questionSentence As String

    ''' <summary>
    ''' Whether answer 1, 2 and 3 are shown.
    ''' </summary>
    Public source1 As Boolean
    Public source2 As Boolean
    Public source3 As Boolean

    ''' <summary>
    ''' Texts of answer 1, 2 and 3.
    ''' </summary>
    Public questionA As String
    Public questionB As String
    Public questionC As String

    ''' <summary>
    ''' Step numbers that answer 1, 2 and 3 lead to. 0 marks an answer that is never shown.
    ''' </summary>
    Public ANext As Integer
    Public BNext As Integer
    Public CNext As Integer

    ''' <summary>
    ''' Enable the Back and the Next button on this step.
    ''' </summary>
    Public back As Boolean
    Public ok As Boolean

    ''' <summary>
    ''' Answer last chosen on this step (1 to 3), or 0 while it was never answered.
    ''' </summary>
    Public selectedList As Integer
End Class
