' Shows a license-key dialog and builds a 64-bit feature mask from validated license slots.
' LoadLicenseFlags checks slots 0–31 without any UI by reading stored key files through
' CheckLicenseSlot. When CheckLicenseSlot is given an owner form instead, it shows this dialog to
' collect the key. Both paths validate through m_lcadmin against the machine id held in PassKey.
' Once EnableAllFlags sets bLicReady, slot validation is skipped entirely. EnStr and DeStr encrypt
' text with a Rijndael key derived from that same PassKey.
Imports System.Threading
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Class LicenseForm
    ''' <summary>
    ''' Each constant is a single bit of the mask, but LoadLicenseFlags only fills bits 0–31, so
    ''' bits 61 and 62 are never set by it.
    ''' </summary>
    Public Const LL_INVALID As UInt64 = 0&
    Public Const LL_OP00_EXTALGN As UInt64 = 1 << 0
    Public Const LL_OP01_MULTIMASK As UInt64 = 1 << 1
    Public Const LL_OP02_RINGFRAME As UInt64 = 1 << 2
    Public Const LL_OP03_CUSTOMCAM As UInt64 = 1 << 3

    Public Const LL_OP04_EXTCOMMAND As UInt64 = 1 << 4

    Public Const LL_OP61_EM_STDALONE_1YEAR As UInt64 = 1UL << 61
    Public Const LL_OP62_EM_STDALONE_UNLIM As UInt64 = 1UL << 62

    ''' <summary>
    ''' m_stbFunc is the shared feature mask, and bLicReady, once true, makes every slot below 32
    ''' count as licensed without validation.
    ''' </summary>
    Dim m_stbFunc As UInt64 = 0&
    Dim bLicReady As Boolean = False

    Private m_lcadmin As New lcadmin
    ''' <summary>
    ''' PassKey is computed once per form instance. It is both the passkey shown to the user and the
    ''' passphrase for EnStr and DeStr.
    ''' </summary>
    Private PassKey As String = m_lcadmin.GetMachineId()

    ''' <summary>
    ''' Sets bits 0 through 31, giving 0xFFFFFFFF in the low half and zero in the high half, then
    ''' marks the license as ready.
    ''' </summary>
    Friend Sub EnableAllFlags()
        m_stbFunc = 0&

        For i As Integer = 0 To 31
            m_stbFunc = m_stbFunc Or (1UL << i)
        Next i

        bLicReady = True
    End Sub

    ''' <summary>
    ''' Returns the current mask without loading anything, so it stays 0 until EnableAllFlags or
    ''' LoadLicenseFlags has run.
    ''' </summary>
    Friend Function GetFlags() As UInt64
        Return m_stbFunc
    End Function

    ''' <summary>
    ''' A slot counts only when CheckLicenseSlot returns 2. For example, if slots 0 and 3 return 2,
    ''' the result is 1 Or 8 = 9.
    ''' </summary>
    Friend Function LoadLicenseFlags() As UInt64
        If bLicReady = True Then Return m_stbFunc

        ' Cleared first so that bits from an earlier call do not survive a slot that no longer
        ' validates.
        m_stbFunc = 0&

        For i As Integer = 0 To 31
            If CheckLicenseSlot(i, Nothing, "") = 2 Then
                m_stbFunc = m_stbFunc Or (1UL << i)
            End If
        Next i

        Return m_stbFunc
    End Function

    ''' <summary>
    ''' Returns -1 when the dialog is cancelled, 0 when no key file exists, and 2 at once when
    ''' ready. Otherwise it passes through whatever ValidateWithAlphabet returns. An index of 32 or
    ''' more always shows the dialog and uses str as the passkey.
    ''' </summary>
    Friend Function CheckLicenseSlot(ByVal Index_LL As Integer, ByVal nForm As Form, ByVal str As String) As Integer
        Dim iret As Integer
        Dim key As String = ""
        Dim filename As String

        If Index_LL < 32 Then 'バイナリ0->31は、SpeeverLLのライセンスとして使用する。
            If bLicReady Then Return 2

            ' The index is padded to two digits, so slot 3 reads msdllctrl_ei03.inf under
            ' AppRootDir.
            filename = InspectionEngine.AppRootDir + "\msdllctrl_ei" & Index_LL.ToString("00") + ".inf"

            If IsNothing(nForm) Then 'アクティベーション時はnFormが渡されてこない。
                If File.Exists(filename) Then
                    key = File.ReadAllText(filename)
                Else
                    Return 0
                End If
            Else
                txtPasskey.Text = PassKey
                txtLicenseKey.Text = ""

                ' ShowDialog blocks until the OK or Cancel handler sets DialogResult and closes
                ' the form.
                Call Me.ShowDialog(nForm)

                If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                    Return -1
                End If

                key = txtLicenseKey.Text
            End If

            iret = m_lcadmin.ValidateWithAlphabet(PassKey, key, Index_LL, filename)
        Else
            '製品別のライセンスは、PassKeyを動的に生成し発行する。PassKeyは文字列たくさんつないだものなので、ライセンスファイル(*.inf)の保存はしていない。
            txtPasskey.Text = str
            txtLicenseKey.Text = ""

            Call Me.ShowDialog(nForm)

            If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                Return -1
            End If

            key = txtLicenseKey.Text
            iret = m_lcadmin.ValidateWithAlphabet(str, key, Index_LL, "")
        End If

        Return iret
    End Function

    ''' <summary>
    ''' Returns 0 even when the file is absent, because File.Delete does not throw for a missing
    ''' file. Any exception, such as denied access, gives -1.
    ''' </summary>
    Friend Function DeleteLicenseFile(ByVal Index_LL As Integer) As Integer
        Try
            Dim filename As String = InspectionEngine.AppRootDir + "\msdllctrl_ei" & Index_LL.ToString("00") + ".inf"

            File.Delete(filename)

            Return 0
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' CheckLicenseSlot reads this DialogResult after ShowDialog returns, so OK is the only way a
    ''' typed key gets validated.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lnkMailTo_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMailTo.LinkClicked
        ' Only a culture name of exactly "ja" selects the first page; a name such as "ja-JP" falls
        ' to the other one.
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString() = "ja" Then
            System.Diagnostics.Process.Start("http://www.vendor.example/SpeeverForm/?id=3")
        Else
            System.Diagnostics.Process.Start("http://www.vendor.example/SpeeverForm/?id=5")
        End If
    End Sub

#Region "┗ 暗号化・複合化"
    ''' <summary>
    ''' Ciphertext from EnStr decrypts with DeStr only under the same machine id, since PassKey is
    ''' the passphrase.
    ''' </summary>
    Public Function EnStr(ByVal plainString As String) As String
        Return EncryptString(plainString, Me.PassKey)
    End Function

    Public Function DeStr(ByVal encryptedString As String) As String
        Return DecryptString(encryptedString, Me.PassKey)
    End Function

    Private Function EncryptString(ByVal plainString As String, ByVal passPhrase As String) As String
        'RijndaelManagedオブジェクトを作成(暗号化アルゴリズムのインスタンス)
        Dim RijndaelCSP As New RijndaelManaged()

        'キーとIVを生成
        Dim key As Byte(), IV As Byte()
        ' With the default Rijndael sizes of 256 and 128 bits, this yields a 32-byte key and a
        ' 16-byte IV.
        GenerateKeyFromPassword(passPhrase, RijndaelCSP.KeySize, key, RijndaelCSP.BlockSize, IV)
        RijndaelCSP.Key = key
        RijndaelCSP.IV = IV

        '文字列をバイト型配列に変換する
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(plainString)

        '対称暗号化オブジェクトの作成
        Dim encryptor As ICryptoTransform = RijndaelCSP.CreateEncryptor
        '暗号化する
        Dim encBytes As Byte() = encryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
        '後始末
        encryptor.Dispose()
        RijndaelCSP.Dispose()

        'バイト型配列を文字列に変換して返す
        Return System.Convert.ToBase64String(encBytes)
    End Function

    ''' <summary>
    ''' Any failure, such as bad Base64 or a wrong passphrase that breaks the padding, returns an
    ''' empty string, which callers cannot tell apart from an empty plaintext.
    ''' </summary>
    Private Function DecryptString(ByVal encryptedString As String, ByVal passPhrase As String) As String
        Dim RijndaelCSP As RijndaelManaged
        Dim key As Byte(), IV As Byte()
        Dim strBytes As Byte(), encBytes As Byte()
        Dim decryptor As ICryptoTransform

        Try
            RijndaelCSP = New RijndaelManaged()
            GenerateKeyFromPassword(passPhrase, RijndaelCSP.KeySize, key, RijndaelCSP.BlockSize, IV)
            RijndaelCSP.Key = key
            RijndaelCSP.IV = IV

            encBytes = System.Convert.FromBase64String(encryptedString)
            decryptor = RijndaelCSP.CreateDecryptor
            strBytes = decryptor.TransformFinalBlock(encBytes, 0, encBytes.Length)
            decryptor.Dispose()
            RijndaelCSP.Dispose()

            Return System.Text.Encoding.UTF8.GetString(strBytes)
        Catch
            Return ""
        End Try
    End Function

    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, ByVal keySize As Integer, _
                                  ByRef key As Byte(), ByVal blockSize As Integer, ByRef IV As Byte())
        ' The fixed salt and iteration count make derivation deterministic, so changing either one
        ' makes strings encrypted earlier undecryptable.
        Dim salt As Byte() = System.Text.Encoding.UTF8.GetBytes("this must be larger than 8 bytes")
        Dim dg As New Rfc2898DeriveBytes(password, salt)
        dg.IterationCount = 1000
        'キーの生成
        key = dg.GetBytes(keySize \ 8)
        'IVの生成
        IV = dg.GetBytes(blockSize \ 8)
    End Sub

    ''' <summary>
    ''' Builds a string of the requested length from a 62-character alphabet, and a length of 0
    ''' returns an empty string.
    ''' </summary>
    Function GenerateRandomString(ByVal length As Integer) As String
        ' Character array containing the characters we will build this out of
        Dim chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
        ' Character array that will hold the final string
        Dim nid = New StringBuilder(length)
        Dim objRandom = New Random

        For i As Integer = 0 To length - 1
            ' Get a random number
            Dim rndNum As Integer = objRandom.Next(chars.Length)
            ' Get the character that the random number represents
            Dim rndChar As Char = chars(rndNum)
            ' Add the character to our array
            nid.Append(rndChar)
        Next i

        Return nid.ToString
    End Function

#End Region

End Class
