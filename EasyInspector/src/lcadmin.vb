Imports System.IO

''' <summary>
''' Picks one of eighteen fixed character tables by a numeric index and hands it, with a key and a
''' text, to a License object to check. If the check passes, it can also save the text to a file. It
''' also builds a 32-character machine identifier from computer-information values by filtering,
''' padding and reordering characters. The tables are instance fields that only ValidateWithAlphabet
''' reads. CheckPassKey is the only route into License validation here, and GeneratePasskey wraps
''' License key generation without setting a table.
''' </summary>
Public Class lcadmin
    ''' <summary>
    ''' Each table here has 37 entries with an empty string at index 0. ValidateWithAlphabet copies
    ''' arrNum.Length entries from whichever table it picks, so any table that is edited must keep
    ''' at least that length, or Array.Copy throws.
    ''' </summary>
    Dim arrNum() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "8", "Y", "Z", "C", "W", "7", "3", "J", "G", "I", "K", "L", "N"} '0
    Dim arrNum1() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "I", "K", "Z", "3", "J", "G", "L", "N"} '1
    Dim arrNum2() As String = {"", "T", "F", "H", "U", "4", "V", "B", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '2
    Dim arrNum3() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "1", "5", "2", "T", "D", "6", "0", "R", "O", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '3
    Dim arrNum4() As String = {"", "X", "9", "A", "D", "S", "M", "E", "Q", "P", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '4
    Dim arrNum5() As String = {"", "X", "S", "M", "E", "Q", "P", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '5
    Dim arrNum6() As String = {"", "S", "M", "E", "Q", "P", "X", "6", "0", "R", "9", "A", "D", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '6
    Dim arrNum7() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "5", "6", "0", "R", "O", "1", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '7
    Dim arrNum8() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "U", "2", "T", "F", "H", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '8
    Dim arrNum9() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "B", "H", "U", "4", "V", "C", "W", "7", "8", "Y", "Z", "3", "J", "G", "I", "K", "L", "N"} '9
    Dim arrNum10() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "7", "8", "Y", "V", "B", "C", "W", "Z", "3", "J", "G", "I", "K", "L", "N"} '10
    Dim arrNum11() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "3", "J", "8", "Y", "Z", "G", "I", "K", "L", "N"} '11
    Dim arrNum12() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "8", "Y", "W", "7", "Z", "3", "J", "G", "I", "K", "L", "N"} '12
    Dim arrNum13() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "G", "Z", "3", "J", "I", "K", "L", "N"} '13
    Dim arrNum14() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "I", "K", "3", "J", "G", "L", "N"} '14
    Dim arrNum15() As String = {"", "S", "M", "E", "Q", "P", "X", "9", "A", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "K", "L", "N", "G", "I"} '15

    ''' <summary>
    ''' The two arrWord tables are reached only through passCount values 61 and 62, not through the
    ''' 0 to 15 range.
    ''' </summary>
    Dim arrWord() As String = {"", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "M", "S", "E", "Q", "P", "X", "9", "A", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "K", "L", "N", "G", "I"} '16
    Dim arrWord1() As String = {"", "D", "6", "0", "R", "O", "1", "5", "2", "T", "F", "H", "U", "4", "S", "M", "E", "Q", "P", "X", "9", "A", "V", "B", "C", "W", "7", "8", "Y", "Z", "3", "J", "K", "L", "N", "G", "I"} '17

    ''' <summary>
    ''' Returns 2 when the key is accepted and 0 otherwise, including for an unsupported passCount.
    ''' The function never returns any other value.
    ''' </summary>
    Friend Function ValidateWithAlphabet(ByVal validationText As String, ByVal availablePasses As String, ByVal passCount As Integer, ByVal filepath As String) As Integer
        Dim umac() As String
        ' The buffer is sized from arrNum, so every copy below fills exactly 37 slots whichever
        ' table is chosen.
        umac = New String(arrNum.Length - 1) {}
        ' For example, passCount 3 copies arrNum3 and passCount 61 copies arrWord. No value
        ' between 16 and 60 has a table.
        Select Case passCount
            Case 0
                Array.Copy(arrNum, umac, arrNum.Length)
            Case 1
                Array.Copy(arrNum1, umac, arrNum.Length)
            Case 2
                Array.Copy(arrNum2, umac, arrNum.Length)
            Case 3
                Array.Copy(arrNum3, umac, arrNum.Length)
            Case 4
                Array.Copy(arrNum4, umac, arrNum.Length)
            Case 5
                Array.Copy(arrNum5, umac, arrNum.Length)
            Case 6
                Array.Copy(arrNum6, umac, arrNum.Length)
            Case 7
                Array.Copy(arrNum7, umac, arrNum.Length)
            Case 8
                Array.Copy(arrNum8, umac, arrNum.Length)
            Case 9
                Array.Copy(arrNum9, umac, arrNum.Length)
            Case 10
                Array.Copy(arrNum10, umac, arrNum.Length)
            Case 11
                Array.Copy(arrNum11, umac, arrNum.Length)
            Case 12
                Array.Copy(arrNum12, umac, arrNum.Length)
            Case 13
                Array.Copy(arrNum13, umac, arrNum.Length)
            Case 14
                Array.Copy(arrNum14, umac, arrNum.Length)
            Case 15
                Array.Copy(arrNum15, umac, arrNum.Length)
            Case 61
                Array.Copy(arrWord, umac, arrNum.Length)
            Case 62
                Array.Copy(arrWord1, umac, arrNum.Length)
            ' An unknown index returns 0 before any License object is created or any file is
            ' touched.
            Case Else
                Return 0
        End Select

        ' CheckPassKey takes the key first, so validationText becomes License.PassKey and
        ' availablePasses is the text that ValidateKey checks.
        If CheckPassKey(validationText, availablePasses, umac) Then
            If filepath <> "" Then
                ' This runs only after a successful check, and an empty filepath skips the write.
                ' WriteAllText replaces any existing file content with availablePasses.
                System.IO.File.WriteAllText(filepath, (availablePasses))
            End If

            ' 2 is the success code that callers receive, distinct from the 0 used for every
            ' failure path.
            Return 2
        Else

            Return 0
        End If


    End Function
    ''' <summary>
    ''' Builds a fixed 32-character identifier from the three clsComputerInfo values, keeping only
    ''' ASCII letters and digits.
    ''' </summary>
    Friend Function GetMachineId() As String
        Dim objmgt As New clsComputerInfo
        ' The three values are concatenated in this order, so changing the order changes every
        ' identifier produced.
        Dim ActivationCode As String = (objmgt.method_0() & objmgt.method_2("C") & objmgt.method_3())
        Dim pass As String = ""
        For i As Integer = 0 To ActivationCode.Length - 1
            ' Only the codes 48 to 57, 65 to 90 and 97 to 122 pass, so lowercase letters keep
            ' their case and all punctuation and spaces are dropped.
            If (Asc(ActivationCode.Substring(i, 1)) >= 48 And Asc(ActivationCode.Substring(i, 1)) <= 57) Or (Asc(ActivationCode.Substring(i, 1)) >= 65 And Asc(ActivationCode.Substring(i, 1)) <= 90) Or (Asc(ActivationCode.Substring(i, 1)) >= 97 And Asc(ActivationCode.Substring(i, 1)) <= 122) Then
                pass = pass & ActivationCode.Substring(i, 1)
            End If
        Next

        ' Short results are padded by repeating the first character. If nothing passed the filter,
        ' Substring(0, 1) throws on the empty string.
        While pass.Length < 32
            pass = pass & pass.Substring(0, 1)

        End While
        ' Cuts a longer result down to its first 32 characters, so the indexing below stays in
        ' range.
        pass = pass.Substring(0, 32)
        Dim regcode As String = ""
        ' The even positions 0, 2, …, 30 come first. For example, "ABCDEF…" starts the result with
        ' "ACE…".
        For i As Integer = 0 To 15
            regcode = regcode & pass.Substring(2 * i, 1)
        Next

        ' The odd positions 1, 3, …, 31 follow, completing a reordering of all 32 characters.
        For i As Integer = 0 To 15
            regcode = regcode & pass.Substring(2 * i + 1, 1)
        Next

        Return regcode

    End Function
    ''' <summary>
    ''' Returns whatever License.ValidateKey reports for validationText, using passkey and the given
    ''' table.
    ''' </summary>
    Friend Function CheckPassKey(ByVal passkey As String, ByVal validationText As String, ByRef UMAC As String()) As Boolean

        Dim License As New License
        ' The table is assigned before validation so that ValidateKey runs against the alphabet
        ' chosen by the caller.
        License.Alphabet = UMAC
        License.PassKey = passkey
        Return License.ValidateKey(validationText)
    End Function

    ''' <summary>
    ''' Sets only PassKey, so the generated key uses whatever alphabet License has by default rather
    ''' than one of the tables above.
    ''' </summary>
    Private Function GeneratePasskey(ByVal passkey As String) As String

        Dim License As New License
        License.PassKey = passkey
        Dim generatedKey As String = License.GenerateKey()
        Return generatedKey
    End Function
End Class
