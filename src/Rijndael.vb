Option Strict On
Option Explicit On

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Each encrypt call produces three pieces: the password encrypted under itself, the MD5 hex of the
''' ciphertext encrypted, and the text's ciphertext. All three use a 256-bit key from
''' Rfc2898DeriveBytes over the fixed salt, the fixed IV and CBC mode. Decryption checks the
''' password piece first, then the hash, and only then decrypts the text.
''' </summary>
Public Class Rijndael

    ''' <summary>
    ''' Start of the password piece in the byte format: 3 header bytes plus the 32-byte stamp.
    ''' </summary>
    Private Const mintOffset As Integer = 35
    Private Const mintNumberOfIterations As Integer = 1024
    Private Const mstrDefaultPassword As String = "<DEFAULT_PASSWORD>"
    ''' <summary>
    ''' Base used to split the password piece's length across header bytes 0 and 1.
    ''' </summary>
    Private Const mintKS As Integer = 256

    ''' <summary>
    ''' Copied to bytes 3 to 34 of the byte format. DecryptFromBytes uses only its length and never
    ''' compares its content.
    ''' </summary>
    Private Shared mbytStamp As Byte() = {&H0, &H0, &H68, &HD8, &HEB,
                                   &H65, &HF8, &H3C, &H8A, &H1,
                                   &H1F, &HA1, &H35, &H93, &H86,
                                   &H95, &H6D, &HDA, &HCD, &H5A,
                                   &HC1, &HE8, &H8, &H34, &HA5,
                                   &HA0, &HF3, &H1E, &HDB, &H6,
                                   &HFF, &HFF}

    ' Placeholder: supply the 64-byte salt used to derive the keys.
    Private Shared mbytSalt As Byte() = New Byte(63) {}

    ''' <summary>
    ''' The same 16-byte IV is used for every piece. Since the salt is fixed too, equal text and
    ''' password always give equal output.
    ''' </summary>
    Private Shared mbytIV As Byte() = {&H70, &H43, &H44, &H70, &HCE,
                                &HB9, &HF0, &HA7, &H63, &HB5,
                                &H63, &HE4, &H19, &H2C, &H8C,
                                &H5F}

    ''' <summary>
    ''' Every overload without a password uses mstrDefaultPassword.
    ''' </summary>
    Public Shared Function EncryptToBase64(ByVal strText As String) As String
        Return EncryptToBase64(strText, mstrDefaultPassword)
    End Function

    ''' <summary>
    ''' Output is "pass;hash;cipher". Base64 never contains ';', so DecryptFromBase64 can split on
    ''' the first two. The hash covers the UTF-8 bytes of the Base64 cipher string, not the raw
    ''' cipher bytes.
    ''' </summary>
    Public Shared Function EncryptToBase64(ByVal strText As String, ByVal strPassword As String) As String
        Dim strPass As String
        Dim strHash As String
        Dim strCipher As String

        strCipher = EncryptToBase(strText, strPassword)
        strPass = EncryptToBase(strPassword, strPassword)
        strHash = EncryptToBase(GenerateMD5(ConvertStringToBytes(strCipher)), strPassword)
        Return strPass & ";" & strHash & ";" & strCipher
    End Function


    ''' <summary>
    ''' The key is derived again on each call. With RijndaelManaged's default PKCS7 padding the
    ''' output is a whole number of 16-byte blocks; a 5-byte text gives 16 bytes, or 24 Base64
    ''' characters.
    ''' </summary>
    Private Shared Function EncryptToBase(ByVal strText As String, ByVal strPassword As String) As String
        Try
            Dim bytText As Byte()

            bytText = Encoding.UTF8.GetBytes(strText)
            Dim derPass As New Rfc2898DeriveBytes(strPassword, mbytSalt, mintNumberOfIterations)
            Dim bytKey As Byte() = derPass.GetBytes(256 \ 8)
            Dim rijndaelCipher As New RijndaelManaged()
            rijndaelCipher.Mode = CipherMode.CBC
            Dim cryptoTransform As ICryptoTransform = rijndaelCipher.CreateEncryptor(bytKey, mbytIV)
            Dim memoryStream As New MemoryStream()
            Dim cryptoStream As New CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Write)
            Dim bytCipher As Byte()

            cryptoStream.Write(bytText, 0, bytText.Length)
            ' Writes the padded final block. Without it the last block would be missing from
            ' memoryStream.
            cryptoStream.FlushFinalBlock()
            bytCipher = memoryStream.ToArray()
            memoryStream.Close()
            cryptoStream.Close()
            Return Convert.ToBase64String(bytCipher)
        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Shared Function EncryptToBytes(ByVal strText As String) As Byte()
        Return EncryptToBytes(strText, mstrDefaultPassword)
    End Function


    ''' <summary>
    ''' Layout: byte 0 is the password length \ 256, byte 1 is the length Mod 256, byte 2 is the
    ''' hash length, bytes 3 to 34 hold the stamp, then come the password, hash and cipher pieces.
    ''' Here the hash is taken over the raw cipher bytes.
    ''' </summary>
    Public Shared Function EncryptToBytes(ByVal strText As String, ByVal strPassword As String) As Byte()
        Dim bytPass As Byte()
        Dim bytHash As Byte()
        Dim bytCipher As Byte()

        bytCipher = EncryptToByteArray(strText, strPassword)
        bytPass = EncryptToByteArray(strPassword, strPassword)
        bytHash = EncryptToByteArray(GenerateMD5(bytCipher), strPassword)
        ' New Byte(n) creates n + 1 elements, so one zero byte trails the cipher piece. With pass
        ' 16, hash 48 and cipher 32 the array is 132 bytes.
        Dim rv As Byte() = New Byte(bytPass.Length + bytHash.Length + bytCipher.Length + mintOffset) {}
        Array.ConstrainedCopy(bytCipher, 0, rv, bytHash.Length + bytPass.Length + mintOffset, bytCipher.Length)
        Array.ConstrainedCopy(bytPass, 0, rv, mintOffset, bytPass.Length)
        Array.ConstrainedCopy(bytHash, 0, rv, bytPass.Length + mintOffset, bytHash.Length)
        Array.ConstrainedCopy(mbytStamp, 0, rv, 3, mbytStamp.Length)
        ' CByte throws on overflow, so a password piece must stay under 65536 bytes. The hash
        ' piece is always 48 bytes: 32 hex characters plus a full padding block.
        rv(0) = CByte(bytPass.Length \ mintKS)
        rv(1) = CByte(bytPass.Length Mod mintKS)
        rv(2) = CByte(bytHash.Length)
        Return rv
    End Function


    Private Shared Function EncryptToByteArray(ByVal strText As String, ByVal strPassword As String) As Byte()
        Try
            Dim bytText As Byte()

            bytText = Encoding.UTF8.GetBytes(strText)
            Dim derPass As New Rfc2898DeriveBytes(strPassword, mbytSalt, mintNumberOfIterations)
            Dim bytKey As Byte() = derPass.GetBytes(256 \ 8)
            Dim rijndaelCipher As New RijndaelManaged()
            rijndaelCipher.Mode = CipherMode.CBC
            Dim cryptoTransform As ICryptoTransform = rijndaelCipher.CreateEncryptor(bytKey, mbytIV)
            Dim memoryStream As New MemoryStream()
            Dim cryptoStream As New CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Write)
            Dim bytCipher As Byte()

            cryptoStream.Write(bytText, 0, bytText.Length)
            cryptoStream.FlushFinalBlock()
            bytCipher = memoryStream.ToArray()
            memoryStream.Close()
            cryptoStream.Close()
            Return bytCipher
        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Shared Function DecryptFromBase64(ByVal strBase64String As String) As String
        Return DecryptFromBase64(strBase64String, mstrDefaultPassword)
    End Function


    ''' <summary>
    ''' The password piece uses WrongPassword as its failure code, so a bad key that breaks padding
    ''' is reported that way. A key that decrypts to different text fails the comparison below with
    ''' the same code.
    ''' </summary>
    Public Shared Function DecryptFromBase64(ByVal strBase64String As String, ByVal strPassword As String) As String
        Dim index1 As Integer
        Dim index2 As Integer
        Dim strPass As String
        Dim strHash As String
        Dim strCipher As String
        Dim strText As String

        index1 = strBase64String.IndexOf(";"c)
        index2 = strBase64String.IndexOf(";"c, index1 + 1)
        ' Text without both separators is not this format.
        If index1 < 0 OrElse index2 < 0 Then Throw New RijndaelException(ErrorCode.CorruptedFile)
        strCipher = strBase64String.Substring(index2 + 1)
        strPass = DecryptFromBase(strBase64String.Substring(0, index1), strPassword, ErrorCode.WrongPassword)
        strHash = DecryptFromBase(strBase64String.Substring(index1 + 1, index2 - index1 - 1), strPassword, ErrorCode.CorruptedFile)
        strText = String.Empty
        If (strPass = strPassword) Then
            If (strHash = GenerateMD5(ConvertStringToBytes(strCipher))) Then
                strText = DecryptFromBase(strCipher, strPassword, ErrorCode.CorruptedFile)
            Else
                Throw New RijndaelException(ErrorCode.CorruptedFile)
            End If
        Else
            Throw New RijndaelException(ErrorCode.WrongPassword)
        End If
        Return strText
    End Function

    Private Shared Function DecryptFromBase(ByVal strBase64String As String, ByVal strPassword As String, ByVal eCode As ErrorCode) As String
        Dim strText As String = String.Empty

        Try
            Dim bytCipher As Byte()

            bytCipher = Convert.FromBase64String(strBase64String)
            Dim derPass As New Rfc2898DeriveBytes(strPassword, mbytSalt, mintNumberOfIterations)
            Dim bytKey As Byte() = derPass.GetBytes(256 \ 8)
            Dim rijndaelCipher As New RijndaelManaged()
            rijndaelCipher.Mode = CipherMode.CBC
            Dim cryptoTransform As ICryptoTransform = rijndaelCipher.CreateDecryptor(bytKey, mbytIV)
            Dim memoryStream As New MemoryStream(bytCipher)
            Dim cryptoStream As New CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Read)
            ' Plaintext is never longer than its ciphertext, so this buffer always has room and
            ' the loop ends when Read returns 0.
            Dim bytText As Byte() = New Byte(bytCipher.Length) {}
            Dim intSizeOfByteText As Integer = 0
            Dim intRead As Integer

            ' A read may return less than asked for, so reading goes on until the stream ends.
            Do
                intRead = cryptoStream.Read(bytText, intSizeOfByteText, bytText.Length - intSizeOfByteText)
                intSizeOfByteText += intRead
            Loop While intRead > 0

            memoryStream.Close()
            cryptoStream.Close()
            strText = Encoding.UTF8.GetString(bytText, 0, intSizeOfByteText)
        Catch ex As Exception
            ' Bad Base64, bad padding and any other failure are all replaced by the caller's code,
            ' and the original exception is dropped.
            Throw New RijndaelException(eCode)
        End Try
        Return strText
    End Function


    Public Shared Function DecryptFromBytes(ByVal aBytes As Byte()) As String
        Return DecryptFromBytes(aBytes, mstrDefaultPassword)
    End Function


    Public Shared Function DecryptFromBytes(ByVal aBytes As Byte(), ByVal strPassword As String) As String
        ' Undoes the header from EncryptToBytes. For the 132-byte example, the cipher buffer is
        ' New Byte(132 - 16 - 48 - 5 - 32), that is 32 bytes, which skips the trailing zero byte.
        Dim intPass As Integer = aBytes(0) * mintKS + aBytes(1)
        Dim intHash As Integer = aBytes(2)
        Dim bytCipher As Byte() = New Byte(aBytes.Length - intPass - intHash - 5 - mbytStamp.Length) {}
        Dim bytPass As Byte() = New Byte(intPass - 1) {}
        Dim bytHash As Byte() = New Byte(intHash - 1) {}

        Array.ConstrainedCopy(aBytes, mintOffset, bytPass, 0, intPass)
        Array.ConstrainedCopy(aBytes, intPass + mintOffset, bytHash, 0, intHash)
        Array.ConstrainedCopy(aBytes, intPass + intHash + mintOffset, bytCipher, 0, bytCipher.Length)

        Dim strPass As String
        Dim strHash As String
        Dim strText As String

        strText = String.Empty
        strPass = DecryptFromByteArray(bytPass, strPassword, ErrorCode.WrongPassword)
        If (strPass = strPassword) Then ' Validate password
            strHash = DecryptFromByteArray(bytHash, strPassword, ErrorCode.CorruptedFile)
            ' Both sides are uppercase hex from GenerateMD5, so plain string equality is enough.
            If (strHash = GenerateMD5(bytCipher)) Then ' Validate hash
                strText = DecryptFromByteArray(bytCipher, strPassword, ErrorCode.CorruptedFile)
            Else
                Throw New RijndaelException(ErrorCode.CorruptedFile)
            End If
        Else
            Throw New RijndaelException(ErrorCode.WrongPassword)
        End If
        Return strText
    End Function


    Private Shared Function DecryptFromByteArray(ByVal aBytes As Byte(), ByVal strPassword As String, ByVal eCode As ErrorCode) As String
        Dim strText As String = String.Empty

        Try
            Dim derPass As New Rfc2898DeriveBytes(strPassword, mbytSalt, mintNumberOfIterations)
            Dim bytKey As Byte() = derPass.GetBytes(256 \ 8)
            Dim rijndaelCipher As New RijndaelManaged()
            rijndaelCipher.Mode = CipherMode.CBC
            Dim cryptoTransform As ICryptoTransform = rijndaelCipher.CreateDecryptor(bytKey, mbytIV)
            Dim memoryStream As New MemoryStream(aBytes)
            Dim cryptoStream As New CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Read)
            ' One byte longer than the input, and the padded ciphertext always exceeds its
            ' plaintext, so the read loop cannot run out of room.
            Dim bytText As Byte() = New Byte(aBytes.Length) {}
            Dim intSizeOfByteText As Integer = 0
            Dim intRead As Integer

            ' A read may return less than asked for, so reading goes on until the stream ends.
            Do
                intRead = cryptoStream.Read(bytText, intSizeOfByteText, bytText.Length - intSizeOfByteText)
                intSizeOfByteText += intRead
            Loop While intRead > 0

            memoryStream.Close()
            cryptoStream.Close()
            strText = Encoding.UTF8.GetString(bytText, 0, intSizeOfByteText)
        Catch ex As Exception
            Throw New RijndaelException(eCode)
        End Try
        Return strText
    End Function


    Private Shared Function ConvertStringToBytes(ByVal strText As String) As Byte()
        ' Used only to hash the Base64 cipher string on both the encrypt and decrypt sides, so
        ' both must encode it the same way.
        Dim encoding As New UTF8Encoding()

        Return encoding.GetBytes(strText)
    End Function


    ''' <summary>
    ''' Gives 32 uppercase hex characters, two per hash byte, so a byte of 10 becomes "0A".
    ''' </summary>
    Private Shared Function GenerateMD5(ByVal bytBuffer As Byte()) As String
        Dim hasher As New MD5CryptoServiceProvider()
        Dim sb As New StringBuilder()

        hasher.ComputeHash(bytBuffer)
        For Each b As Byte In hasher.Hash
            sb.Append(String.Format("{0:X2}", b))
        Next
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' Carries only the code; callers tell a wrong password from damaged data by Code, not by
    ''' message.
    ''' </summary>
    Public Class RijndaelException
        Inherits Exception

        Public Sub New(ByVal eCode As ErrorCode)
            meCode = eCode
        End Sub

        Public ReadOnly Property Code() As ErrorCode
            Get
                Return meCode
            End Get
        End Property
        Private meCode As ErrorCode
    End Class

    ''' <summary>
    ''' WrongPassword covers failures on the password piece. CorruptedFile covers missing
    ''' separators, a hash mismatch, and failures decrypting the hash or text.
    ''' </summary>
    Public Enum ErrorCode
        WrongPassword = 0
        CorruptedFile = 1
    End Enum
End Class
