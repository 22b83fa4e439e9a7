Imports System.Text
Imports System.Security
Imports System.Security.Cryptography

''' <summary>
''' The hashes convert every string input with Encoding.ASCII, so characters outside ASCII become
''' '?' first, and two inputs differing only in such characters give the same result. The ciphers
''' use UTF-8, which gives the same bytes for ASCII text and keeps all other characters. A Nothing
''' input throws ArgumentNullException.
''' </summary>
Friend Module modCrypto

    'Convert the string value into a byte array and hash it using SHA1, returning the Base64 string value.
    Friend Function HashSHA1ToBase64String(ByVal Value As String) As String
        ' SHA1 yields 20 bytes, so the result is always 28 Base64 characters.
        Dim objSHA1 As New SHA1Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA1.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA1.Clear()

        'Convert the hashing array into the SHA1 Based 64 string
        Return Convert.ToBase64String(byteHash)
    End Function

    'Convert the string value into a byte array and hash it using SHA256, returning the Base64 string value.
    Friend Function HashSHA256ToBase64String(ByVal Value As String) As String
        ' SHA256 yields 32 bytes, so the result is always 44 Base64 characters.
        Dim objSHA256 As New SHA256Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA256.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA256.Clear()

        'Convert the hashing array into the SHA256 Based 64 string
        Return Convert.ToBase64String(byteHash)
    End Function

    'Convert the string value into a byte array and hash it using SHA384, returning the Base64 string value.
    Friend Function HashSHA384ToBase64String(ByVal Value As String) As String
        ' SHA384 yields 48 bytes, so the result is always 64 Base64 characters.
        Dim objSHA384 As New SHA384Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA384.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA384.Clear()

        'Convert the hashing array into the SHA384 Based 64 string
        Return Convert.ToBase64String(byteHash)
    End Function

    'Convert the string value into a byte array and hash it using SHA512, returning the Base64 string value.
    Friend Function HashSHA512ToBase64String(ByVal Value As String) As String
        ' SHA512 yields 64 bytes, so the result is always 88 Base64 characters ending in "==".
        Dim objSHA512 As New SHA512Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA512.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA512.Clear()

        'Convert the hashing array into the SHA512 Based 64 string
        Return Convert.ToBase64String(byteHash)
    End Function

    'Convert the string value into a byte array and hash it using MD5, returning the Base64 string value.
    Friend Function HashMD5ToBase64String(ByVal Value As String) As String
        ' MD5 yields 16 bytes, so the result is always 24 Base64 characters.
        Dim objMD5 As New MD5CryptoServiceProvider
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objMD5.ComputeHash(byteHash)

        'Dispose crypto object
        objMD5.Clear()

        'Convert the hashing array into the MD5 Based 64 string
        Return Convert.ToBase64String(byteHash)
    End Function

    'Convert the string value into a byte array and hash it using SHA1, returning the raw byte array.
    Friend Function HashSHA1ToByteArray(ByVal Value As String) As Byte()
        ' Always returns 20 bytes.
        Dim objSHA1 As New SHA1Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the material
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA1.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA1.Clear()

        'Return the hashing array
        Return byteHash
    End Function

    'Convert the string value into a byte array and hash it using SHA256, returning the raw byte array.
    Friend Function HashSHA256ToByteArray(ByVal Value As String) As Byte()
        ' Always returns 32 bytes.
        Dim objSHA256 As New SHA256Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA256.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA256.Clear()

        'Return the hashing array
        Return byteHash
    End Function

    'Convert the string value into a byte array and hash it using SHA384, returning the raw byte array.
    Friend Function HashSHA384ToByteArray(ByVal Value As String) As Byte()
        ' Always returns 48 bytes.
        Dim objSHA384 As New SHA384Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA384.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA384.Clear()

        'Return the hashing array
        Return byteHash
    End Function

    'Convert the string value into a byte array and hash it using SHA512, returning the raw byte array.
    Friend Function HashSHA512ToByteArray(ByVal Value As String) As Byte()
        ' The cipher functions below rely on this always returning 64 bytes, and take their
        ' key and IV from the front of it.
        Dim objSHA512 As New SHA512Managed
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objSHA512.ComputeHash(byteHash)

        'Dispose crypto object
        objSHA512.Clear()

        'Return the hashing array
        Return byteHash
    End Function

    'Convert the string value into a byte array and hash it using MD5, returning the raw byte array.
    Friend Function HashMD5ToByteArray(ByVal Value As String) As Byte()
        ' Always returns 16 bytes.
        Dim objMD5 As New MD5CryptoServiceProvider
        Dim byteHash() As Byte

        'Compute the hash of the byte conversion of the materiak
        byteHash = Encoding.ASCII.GetBytes(Value)
        byteHash = objMD5.ComputeHash(byteHash)

        'Dispose crypto object
        objMD5.Clear()

        'Return the hashing array
        Return byteHash
    End Function

    'Convert the string value into a byte array and encrypt it using TripleDES, returning the Base 64 string value.
    Friend Function EncryptTripleDESToBase64String(ByVal Value As String, ByVal Password As String) As String
        ' Key and IV come only from the password, so the same value and password always give
        ' the same ciphertext. The decrypt function must slice the hash exactly as done here.
        Dim kbKey(23) As Byte, ivIV(7) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 24 bytes of the hash as the key
        'and the next 8 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        ' Bytes 0 to 23 form the 24-byte key, and bytes 24 to 31 form the 8-byte IV, which
        ' matches the 8-byte block.
        For i = 0 To 23
            kbKey(i) = byteHash(i)
        Next
        For i = 24 To 31
            ivIV(i - 24) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim TripleDES As New TripleDESCryptoServiceProvider
        ' The Key setter throws CryptographicException if the provider rejects the derived
        ' key.
        TripleDES.Key = kbKey
        TripleDES.IV = ivIV
        ' Zero padding fills the last block with zero bytes and adds nothing when the input
        ' already ends on a block boundary. For example, 10 characters become 16 bytes, which
        ' is 24 Base64 characters.
        TripleDES.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and encrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, TripleDES.CreateEncryptor, CryptoStreamMode.Write)
        cs.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        ' FlushFinalBlock must come before ms.ToArray. Until then the last padded block is
        ' still held by the transform.
        cs.FlushFinalBlock()

        'Convert the byte array into a Base64 string
        EncryptTripleDESToBase64String = Convert.ToBase64String(ms.ToArray)

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        TripleDES.Clear()
        TripleDES = Nothing
        i = 0
    End Function

    'Convert the Base 64 string value into a byte array and decrypt it using TripleDES, returning the decrypted string value.
    Friend Function DecryptTripleDESFromBase64String(ByVal Value As String, ByVal Password As String) As String
        ' Value must be Base64 from the matching encrypt function with the same password.
        ' Invalid Base64 throws FormatException. A decoded length that is not a multiple of 8
        ' bytes throws CryptographicException at FlushFinalBlock.
        Dim kbKey(23) As Byte, ivIV(7) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 24 bytes of the hash as the key
        'and the next 8 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        For i = 0 To 23
            kbKey(i) = byteHash(i)
        Next
        For i = 24 To 31
            ivIV(i - 24) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim TripleDES As New TripleDESCryptoServiceProvider
        TripleDES.Key = kbKey
        TripleDES.IV = ivIV
        ' Zero padding is not checked here. A wrong password returns garbled text instead of
        ' failing, and the trailing NUL characters added during encryption are trimmed from the
        ' result.
        TripleDES.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and decrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, TripleDES.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into the decrypted string
        DecryptTripleDESFromBase64String = Encoding.UTF8.GetString(ms.ToArray).TrimEnd(Chr(0))

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        TripleDES.Clear()
        TripleDES = Nothing
        i = 0
    End Function

    'Convert the string value into a byte array and encrypt it using DES, returning the Base 64 string value.
    Friend Function EncryptDESToBase64String(ByVal Value As String, ByVal Password As String) As String
        Dim kbKey(7) As Byte, ivIV(7) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 8 bytes of the hash as the key
        'and the next 8 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        ' Bytes 0 to 7 are the key and bytes 8 to 15 the IV. Encrypt and decrypt must use the
        ' same split.
        For i = 0 To 7
            kbKey(i) = byteHash(i)
        Next
        For i = 8 To 15
            ivIV(i - 8) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim DES As New DESCryptoServiceProvider
        DES.Key = kbKey
        DES.IV = ivIV
        ' DES also works in 8-byte blocks, so padded lengths match the TripleDES example.
        DES.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and encrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, DES.CreateEncryptor, CryptoStreamMode.Write)
        cs.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into a Base64 string
        EncryptDESToBase64String = Convert.ToBase64String(ms.ToArray)

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        DES.Clear()
        DES = Nothing
        i = 0
    End Function

    'Convert the Base 64 string value into a byte array and decrypt it using DES, returning the decrypted string value.
    Friend Function DecryptDESFromBase64String(ByVal Value As String, ByVal Password As String) As String
        ' Same input rules as DecryptTripleDESFromBase64String. Trailing NULs from zero
        ' padding are trimmed from the result.
        Dim kbKey(7) As Byte, ivIV(7) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 8 bytes of the hash as the key
        'and the next 8 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        For i = 0 To 7
            kbKey(i) = byteHash(i)
        Next
        For i = 8 To 15
            ivIV(i - 8) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim DES As New DESCryptoServiceProvider
        DES.Key = kbKey
        DES.IV = ivIV
        DES.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and decrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, DES.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into the decrypted string
        DecryptDESFromBase64String = Encoding.UTF8.GetString(ms.ToArray).TrimEnd(Chr(0))

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        DES.Clear()
        DES = Nothing
        i = 0
    End Function

    'Convert the string value into a byte array and encrypt it using RC2, returning the Base 64 string value.
    Friend Function EncryptRC2ToBase64String(ByVal Value As String, ByVal Password As String) As String
        Dim kbKey(15) As Byte, ivIV(7) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 16 bytes of the hash as the key
        'and the next 8 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        ' Bytes 0 to 15 give a 16-byte key, and bytes 16 to 23 give the 8-byte IV.
        For i = 0 To 15
            kbKey(i) = byteHash(i)
        Next
        For i = 16 To 23
            ivIV(i - 16) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim RC2 As New RC2CryptoServiceProvider
        RC2.Key = kbKey
        RC2.IV = ivIV
        ' RC2 uses 8-byte blocks, so 10 characters again become 16 bytes.
        RC2.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and encrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, RC2.CreateEncryptor, CryptoStreamMode.Write)
        cs.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into a Base64 string
        EncryptRC2ToBase64String = Convert.ToBase64String(ms.ToArray)

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        RC2.Clear()
        RC2 = Nothing
        i = 0
    End Function

    'Convert the Base 64 string value into a byte array and decrypt it using RC2, returning the decrypted string value.
    Friend Function DecryptRC2FromBase64String(ByVal Value As String, ByVal Password As String) As String
        ' Must slice the hash exactly as EncryptRC2ToBase64String does. Trailing NULs from
        ' zero padding are trimmed from the result.
        Dim kbKey(15) As Byte, ivIV(7) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 16 bytes of the hash as the key
        'and the next 8 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        For i = 0 To 15
            kbKey(i) = byteHash(i)
        Next
        For i = 16 To 23
            ivIV(i - 16) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim RC2 As New RC2CryptoServiceProvider
        RC2.Key = kbKey
        RC2.IV = ivIV
        RC2.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and decrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, RC2.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into the decrypted string
        DecryptRC2FromBase64String = Encoding.UTF8.GetString(ms.ToArray).TrimEnd(Chr(0))

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        RC2.Clear()
        RC2 = Nothing
        i = 0
    End Function

    'Convert the string value into a byte array and encrypt it using AES, returning the Base 64 string value.
    Friend Function EncryptRijndaelToBase64String(ByVal Value As String, ByVal Password As String) As String
        Dim kbKey(31) As Byte, ivIV(15) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 32 bytes of the hash as the key
        'and the next 16 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        ' Bytes 0 to 31 give a 32-byte key, and bytes 32 to 47 give a 16-byte IV. Bytes 48 to
        ' 63 of the hash are not used.
        For i = 0 To 31
            kbKey(i) = byteHash(i)
        Next
        For i = 32 To 47
            ivIV(i - 32) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim Rijndael As New RijndaelManaged
        Rijndael.Key = kbKey
        Rijndael.IV = ivIV
        ' RijndaelManaged keeps its default 16-byte block. For example, 10 characters become
        ' 16 bytes and 20 become 32, which is 24 and 44 Base64 characters.
        Rijndael.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and encrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, Rijndael.CreateEncryptor, CryptoStreamMode.Write)
        cs.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into a Base64 string
        EncryptRijndaelToBase64String = Convert.ToBase64String(ms.ToArray)

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        Rijndael.Clear()
        Rijndael = Nothing
        i = 0
    End Function

    'Convert the Base 64 string value into a byte array and decrypt it using AES, returning the decrypted string value.
    Friend Function DecryptRijndaelFromBase64String(ByVal Value As String, ByVal Password As String) As String
        Dim kbKey(31) As Byte, ivIV(15) As Byte

        'Generate the key and IV from a SHA512 hash
        'using the top 32 bytes of the hash as the key
        'and the next 16 bytes as the IV
        Dim byteHash() As Byte = HashSHA512ToByteArray(Password)
        Dim i As Integer
        For i = 0 To 31
            kbKey(i) = byteHash(i)
        Next
        For i = 32 To 47
            ivIV(i - 32) = byteHash(i)
        Next

        'Create the crypto service providerobject
        Dim Rijndael As New RijndaelManaged
        Rijndael.Key = kbKey
        Rijndael.IV = ivIV
        ' The decoded input must be a multiple of 16 bytes, or FlushFinalBlock throws
        ' CryptographicException.
        Rijndael.Padding = PaddingMode.Zeros

        'Convert the string value into a byte array and decrypt it
        Dim ms As New IO.MemoryStream
        Dim cs As CryptoStream
        ms.SetLength(0)
        cs = New CryptoStream(ms, Rijndael.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        cs.FlushFinalBlock()

        'Convert the byte array into the decrypted string
        DecryptRijndaelFromBase64String = Encoding.UTF8.GetString(ms.ToArray).TrimEnd(Chr(0))

        'Clean up the IO streams
        ms.Close()
        cs.Clear()
        ms = Nothing
        cs = Nothing

        'Clean up the byte arrays
        byteHash = Nothing
        kbKey = Nothing
        ivIV = Nothing

        'Dispose crypto object
        Rijndael.Clear()
        Rijndael = Nothing
        i = 0
    End Function

    'Convert the Base64 string into a byte array
    Friend Function ConvertBase64StringToBytes(ByVal Value As String) As Byte()
        ' Throws FormatException for text that is not valid Base64.
        Return Convert.FromBase64String(Value)
    End Function

    'Convert the byte array into a Base64 string
    Friend Function ConvertBytesToBase64String(ByVal Value() As Byte) As String
        Return Convert.ToBase64String(Value)
    End Function

    'Create a hash of a file
    Friend Function HashSHA512FileToBase64String(ByVal file As String) As String
        ' FileMode.Open throws if the file does not exist. This constructor shares the file
        ' for reading only, so opening fails while another process has it open for writing.
        ' The whole file is hashed, giving 88 Base64 characters.
        Dim objSHA512 As New SHA512Managed
        Dim byteHash() As Byte

        'Open a connection to the file
        Dim objFStream As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read)

        'Compute the hash of the passed file
        byteHash = objSHA512.ComputeHash(objFStream)

        'Close file
        objFStream.Close()

        'Dispose crypto object
        objSHA512.Clear()

        'Convert the hashing array into the SHA512 Based 64 string
        Return Convert.ToBase64String(byteHash)
    End Function

End Module
