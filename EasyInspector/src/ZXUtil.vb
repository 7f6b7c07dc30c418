Imports ZXing

''' <summary>
''' Reads bar codes and 2D codes (QR, Data Matrix, ...) with ZXing.Net.
''' </summary>
Public Class ZXUtil

    ''' <summary>
    ''' Same text that TesseractRunner gives for a failed read, which InspectCodeFrame checks.
    ''' </summary>
    Private Const ReadError As String = "*** READ ERROR ***"

    ''' <summary>
    ''' Returns the text of the code found in bmp, or "*** READ ERROR ***" when none is read. The
    ''' caller has already turned, inverted and binarized the image, so the reader tries it as it
    ''' is, only harder, and in every format ZXing knows.
    ''' </summary>
    Friend Function GetBarcode(ByVal bmp As Bitmap) As String
        Dim reader As New BarcodeReader()
        reader.AutoRotate = False
        reader.Options.TryHarder = True
        reader.Options.TryInverted = False

        Dim result As Result = reader.Decode(bmp)
        If IsNothing(result) OrElse String.IsNullOrEmpty(result.Text) Then Return ReadError
        Return result.Text
    End Function

End Class
