Imports System.Security.Cryptography

Public Class License

    Dim _passkey As String
    Friend Alphabet() As String

#Region "Properties"
    Property PassKey() As String
        Get
            Return _passkey
        End Get
        Set(ByVal Value As String)
            'Removes the white space in the string, In case of spaces in key.
            _passkey = Value.Replace(" ", String.Empty).ToUpper
        End Set
    End Property

#End Region

#Region "Functions"

    ' Generates a random passkey
    Function GenerateRandomPassKey() As String

        'Purpose: Generates a random 23 character alphanumeric passkey for security
        'Parameters:  None
        'Returns: String

        Dim rand As New RNGCryptoServiceProvider()
        Dim randomKey As String = String.Empty
        Dim i As Integer = 0
        Dim r As Integer

        For i = 0 To 22
            'get pos of ascii value depending on numeric or alpha character 
            r = NextSecureValue(rand, 48, 90)

            ' skip the punctuation between the digits and the letters
            While r >= 58 AndAlso r <= 64
                r = NextSecureValue(rand, 48, 90)
            End While

            ' out of the while, generate the passkey char
            randomKey &= Chr(r)
        Next

        Return randomKey


    End Function

    ' Returns a value from minValue up to, but not including, maxValue
    Private Function NextSecureValue(ByVal rng As RandomNumberGenerator, ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        Dim bytes(3) As Byte
        rng.GetBytes(bytes)
        Return minValue + CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maxValue - minValue))
    End Function


    ' Generates a key based on the passkey
    Function GenerateKey() As String


        ' Main function invokes chunking into code and uses the
        ' alphabet to generate a key 

        If _passkey = String.Empty Then
            Return "Please Enter Passkey or generate a random passkey.  The longer the passkey, the greater the security."
        Else

            'split _passkey into number of chunks and generate key
            Dim chunks As String() = Chunk(_passkey, 2)
            Dim thekey As String = String.Empty
            Dim stringToConvert As String = String.Empty
            For chunkcount As Integer = 0 To chunks.GetUpperBound(0)
                stringToConvert = stringToConvert & RegisterCustomerNumericalPassKey(chunks(chunkcount))
            Next

            For charcounter As Integer = 0 To (stringToConvert.Length - 1)

                thekey = thekey & stringToConvert.Substring(charcounter, 1)
                If charcounter > 0 AndAlso charcounter <> (stringToConvert.Length - 1) AndAlso (charcounter + 1) Mod 5 = 0 Then
                    thekey = thekey & "-"
                End If
            Next

            ' Return the key
            Return thekey

        End If
    End Function

    ' Validates key based on the passkey and the key passed to it
    Public Function ValidateKey(ByVal thetext As String) As Boolean

        ' Purpose : This function verifies the key based on the
        '           given passkey. Simply calls the same function 
        '           to validate thru iterative function calls.

        'split the key text into number of chunks and rebuild the passkey
        thetext = thetext.Replace("-", String.Empty)
        Dim chunks As String()
        chunks = Chunk(thetext, 3)
        Dim keyGen As String = String.Empty
        For chunkCount As Integer = 0 To chunks.GetUpperBound(0)
            keyGen = keyGen & VerifyCustomerNumericalPassKey(chunks(chunkCount))
        Next
        If keyGen = PassKey Then

            Return True
        Else
            Return False
        End If
    End Function

    ' Splits up the passkey into a series of chunks to be used for
    ' code generation and verification.
    Private Function Chunk(ByVal str As String, Optional ByVal ChunkOf As Integer = 1) As String()
        ' For an introduction to Chunk see here:
        ' http://www.vbforums.com/showthread.php?278792-VB-Classic-What-is-quot-Chunk-quot
        Try
            Dim Chunks As New List(Of String)

            For index As Integer = 0 To str.Length - 1 Step ChunkOf


                Dim tmpStr As String = If((index + ChunkOf) > (str.Length - 1), str.Substring(index, (str.Length - index)), str.Substring(index, ChunkOf))
                Chunks.Add(tmpStr)


            Next
            Return Chunks.ToArray()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Gets the numeric equivalent of a character of the passkey.
    Private Function CreateHash(ByVal aStr As String) As Integer

        ' Purpose : Gets the numeric equivalent of the character,
        '           which is its position in the alphanumeric array.

        For i As Integer = 0 To Alphabet.GetUpperBound(0)
            If Alphabet(i) = aStr Then
                Return i
            End If
        Next

        Return 0

    End Function

    'Gets the random numeric values for scrambling the passkey
    Private Function CreateHashCodeNumeric(ByVal aStr As String) As Integer()

        ' Purpose : Calculate the numeric values for scrambling

        ' Keep a list for simplicity
        Dim lstIntegers As New List(Of Integer)
        Dim rand As New Random
        Dim randvalue As Integer = rand.Next(1, (Alphabet.Length - 2))

        ' Loop thru the values
        For i As Integer = 0 To aStr.Length - 1
            ' Calculate the root shift, i.e. the actual value 
            ' of the scrambled characters
            Dim intPosth As Integer = CreateHash(aStr.Substring(i, 1))

            ' Now get the random number for scrambling and calculate the
            ' actual scramble value of the character
            Dim intPos As Integer = intPosth + randvalue

            ' Check for exceed the upperbound
            If intPos > (Alphabet.Length - 1) Then
                intPos -= (Alphabet.Length - 1) ' shift back
            End If

            ' Add the calculated value to the list
            lstIntegers.Add(intPos)
        Next

        'Now convert to reversible pass key
        lstIntegers.Add(randvalue)
        Return lstIntegers.ToArray()

    End Function

    'Converts Numeric hashvalue to reversible string values for keypair
    Private Function CreateHashCodeString(ByVal aStr As String) As String
        Dim pos As Integer() = CreateHashCodeNumeric(aStr)
        Dim str As String = String.Empty

        'Continue loop for shuffled array for possible use for the last shift value
        Do While Array.IndexOf(pos, Alphabet.Length) <> -1
            pos = CreateHashCodeNumeric(aStr)
        Loop

        For ctr As Integer = 0 To pos.GetUpperBound(0)
            str = str & Alphabet(pos(ctr))
        Next
        Return str
    End Function

    'Returns the real value of the chunk
    Private Function DeHash(ByVal aStr As String) As String
        If aStr.Length < 2 Then
            Return Nothing
        End If

        Dim pos As String() = Chunk(aStr, aStr.Length - 1)

        Dim str As String = String.Empty

        If pos Is Nothing Then
            ' procedure failed if we dont have two items
            Return Nothing
        Else

            For ctr As Integer = 0 To aStr.Length - 2

                ' Get the root value of the characters
                Dim intRoot As Integer = CreateHash(pos(0).Substring(ctr, 1))
                Dim intRandom As Integer = CreateHash(pos(1))

                ' The actual value of the character is the sum
                ' of this minus the random shift
                Dim intActual As Integer = intRoot - intRandom

                If intActual < 0 Then
                    ' Shift back
                    intActual += (Alphabet.Length - 1)
                End If

                If (intActual = 0) And (intRoot <> 0) Then
                    intActual = (Alphabet.Length - 1)
                End If

                str = str & Alphabet(intActual)

            Next

        End If

        Return str

    End Function

    ' Registration main for customer.
    Private Function RegisterCustomerNumericalPassKey(ByVal aStr As String) As String
        Return CreateHashCodeString(aStr)
    End Function

    ' Verification for main customer
    Private Function VerifyCustomerNumericalPassKey(ByVal aStr As String) As String
        Return DeHash(aStr)

    End Function

#End Region

#Region "enums"
    ' Enumeration for validation states
    Public Enum ValidationResult As Integer

        Trial

        Valid

        Invalid

    End Enum

#End Region

End Class
