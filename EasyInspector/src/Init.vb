''' <summary>
''' Settings of StageManagerForm, saved with XmlSerializer to SetupFiles\Models\initSMan_O.xml.
''' The defaults are what the form shows before a file has been saved.
''' </summary>
Public Class Init
    ''' <summary>
    ''' Name of the serial port of the stage controller.
    ''' </summary>
    Public commportstr As String = "COM1"

    ''' <summary>
    ''' Index in cboNoAxes, so the highest axis index: 0 is X only, 1 is X and Y, 2 is X, Y and Z.
    ''' </summary>
    Public noaxes As Integer = 0

    Public rdoJogX As Boolean = True
    Public rdoJogY As Boolean = True
    Public rdoJogZ As Boolean = True
    Public rdoStepX As Boolean = False
    Public rdoStepY As Boolean = False
    Public rdoStepZ As Boolean = False

    ''' <summary>
    ''' Step widths are stored as the text of their boxes.
    ''' </summary>
    Public stepx As String = CStr(1000)
    Public stepy As String = CStr(1000)
    Public stepz As String = CStr(1000)

    Public revx As Boolean = False
    Public revy As Boolean = False
    Public revz As Boolean = False

    ''' <summary>
    ''' Window size and place. The size is the designer's 529 x 700 client area with its frame.
    ''' </summary>
    Public frmwidth As Integer = 545
    Public frmheight As Integer = 739
    Public frmposx As Integer = 0
    Public frmposy As Integer = 0
End Class
