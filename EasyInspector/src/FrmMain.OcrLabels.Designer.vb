Imports System.Xml.Serialization
Imports System.Threading

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Private fields are reachable only inside FrmMain. The Friend fields can be used by other
    ''' code in the same assembly.
    ''' </summary>
    Private WithEvents ocr_lblCharRectSize As System.Windows.Forms.Label
    Private WithEvents Label107 As System.Windows.Forms.Label
    Private WithEvents Label104 As System.Windows.Forms.Label
    Private WithEvents Label106 As System.Windows.Forms.Label
    Private WithEvents Label93 As System.Windows.Forms.Label
    Private WithEvents Label105 As System.Windows.Forms.Label
    Private WithEvents Label86 As System.Windows.Forms.Label
    Private WithEvents Label113 As System.Windows.Forms.Label

#End Region

End Class
