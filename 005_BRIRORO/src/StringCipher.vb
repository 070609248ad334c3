Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Encrypts and decrypts strings with 256-bit Rijndael in CBC mode, exchanging cipher text as
''' Base64. Both directions derive the key from the pass phrase through PasswordDeriveBytes with no
''' salt and use the same fixed IV, so Decrypt needs the pass phrase Encrypt was given. The second
''' Decrypt overload wraps the first, turning any exception into an empty result plus a reason. The
''' private constructor blocks instantiation, so callers use the shared methods.
''' </summary>
Public NotInheritable Class StringCipher

    ''' <summary>
    ''' Sixteen ASCII characters give the 16-byte IV that Rijndael's default 128-bit block requires;
    ''' Encrypt reads it as UTF-8 and Decrypt as ASCII, which yield identical bytes for these
    ''' characters.
    ''' </summary>
    Private Const initVector As String = "tu89geji340t89u2"
    ''' <summary>
    ''' In bits; keysize \ 8 requests 32 key bytes from the derivation.
    ''' </summary>
    Private Const keysize As Integer = 256

    Private Sub New()
    End Sub

    Public Shared Function Encrypt(
    ByVal plainText As String,
    ByVal passPhrase As String) As String

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.UTF8.GetBytes(initVector)


        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)

        Dim password As PasswordDeriveBytes
        ' Nothing as salt makes the key depend on the pass phrase alone, so the same phrase yields
        ' the same key here and in Decrypt.
        password = New PasswordDeriveBytes(passPhrase, Nothing)

        Dim KeyBytes As Byte()
        KeyBytes = password.GetBytes(keysize \ 8)

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(KeyBytes, initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream()

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream,
        encryptor,
        CryptoStreamMode.Write)

        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

        ' Pads and writes the last block; without it the memory stream would lack the final block
        ' and ToArray would return incomplete cipher text.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        cipherTextBytes = memoryStream.ToArray()

        memoryStream.Close()
        cryptoStream.Close()

        Dim cipherText As String
        ' Base64 lets the binary result travel as text; Decrypt reverses it with FromBase64String.
        cipherText = Convert.ToBase64String(cipherTextBytes)

        Return cipherText
    End Function

    Public Shared Function Decrypt(
    ByVal cipherText As String,
    ByVal passPhrase As String) As String

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim cipherTextBytes As Byte()
        cipherTextBytes = Convert.FromBase64String(cipherText)


        Dim password As PasswordDeriveBytes
        password = New PasswordDeriveBytes(passPhrase, Nothing)

        Dim KeyBytes As Byte()
        KeyBytes = password.GetBytes(keysize \ 8)

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform
        decryptor = symmetricKey.CreateDecryptor(KeyBytes, initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream(cipherTextBytes)

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream,
        decryptor,
        CryptoStreamMode.Read)

        Dim plainTextBytes As Byte()
        ' Removing padding only shortens the data, so the cipher length bounds the plain text: 32
        ' cipher bytes hold at most 32 plain bytes.
        ReDim plainTextBytes(cipherTextBytes.Length - 1)

        Dim decryptedByteCount As Integer
        Dim readCount As Integer
        ' Read may return fewer bytes than asked, so the offset advances by each count until a
        ' read returns 0.
        Do
            readCount = cryptoStream.Read(plainTextBytes,
            decryptedByteCount,
            plainTextBytes.Length - decryptedByteCount)
            decryptedByteCount += readCount
        Loop While readCount > 0

        memoryStream.Close()
        cryptoStream.Close()

        Dim plainText As String
        ' Decodes only the bytes actually produced, dropping the unused tail of the oversized
        ' buffer.
        plainText = Encoding.UTF8.GetString(plainTextBytes,
        0,
        decryptedByteCount)

        Return plainText
    End Function

    ''' <summary>
    ''' As Decrypt, but a text that does not decrypt gives "" with the cause in pOutReason, which
    ''' is also logged when pLogErr is True.
    ''' </summary>
    Public Shared Function Decrypt(ByVal cipherText As String, ByVal passPhrase As String,
                                   ByVal pLogErr As Boolean, ByRef pOutReason As String) As String
        pOutReason = ""
        Try
            ' Exceptions from Base64 parsing or decryption land in the Catch below.
            Return Decrypt(cipherText, passPhrase)
        Catch ex As Exception
            pOutReason = "Decrypt failed " & ex.Message
            ' Logs only when asked; pOutReason is set either way.
            If pLogErr Then fnDebug(pOutReason, 5, False, True, True, False, False)
            Return ""
        End Try
    End Function
End Class
