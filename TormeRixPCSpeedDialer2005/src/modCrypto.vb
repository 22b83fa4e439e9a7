' Hashes strings and files, and encrypts or decrypts strings with four block ciphers, returning
' Base64 text or raw bytes. Each cipher method hashes the password with HashSHA512ToByteArray and
' cuts that 64-byte digest into a key and an IV. A given password therefore always yields the same
' key and IV, and the same text and password always yield the same ciphertext. Encryption writes
' the text's bytes through a CryptoStream into a MemoryStream and Base64-encodes what collects
' there. Decryption reverses those steps and then strips the zero padding. No state is shared
' between calls: each method builds and clears its own algorithm object.
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Hash and cipher helpers for text and files. The hashes and Rijndael encryption turn text into
''' bytes with ASCII, so any character above 127 becomes "?", and texts that differ only in such
''' characters hash and encrypt alike. The other ciphers, and every decryption, use UTF-8, which
''' gives the same bytes for ASCII text and keeps all other characters.
''' </summary>
Module modCrypto

    ''' <summary>
    ''' Returns the 20-byte SHA-1 digest as Base64, which is always 28 characters long. Equal inputs
    ''' give equal strings, so the result can be compared directly.
    ''' </summary>
    Friend Function HashSHA1ToBase64String(ByVal Value As String) As String

        Dim SHA As SHA1 = New SHA1Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        ' Clear releases the algorithm's resources once the digest has been taken. The returned
        ' array is the digest itself, so it is unaffected.
        SHA.Clear()

        Return Convert.ToBase64String(data)

    End Function

    ''' <summary>
    ''' The 32-byte SHA-256 digest encodes to 44 Base64 characters.
    ''' </summary>
    Friend Function HashSHA256ToBase64String(ByVal Value As String) As String

        Dim SHA As SHA256 = New SHA256Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return Convert.ToBase64String(data)

    End Function

    ''' <summary>
    ''' The 48-byte SHA-384 digest encodes to 64 Base64 characters, with no padding, because 48 is a
    ''' multiple of 3.
    ''' </summary>
    Friend Function HashSHA384ToBase64String(ByVal Value As String) As String

        Dim SHA As SHA384 = New SHA384Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return Convert.ToBase64String(data)

    End Function

    ''' <summary>
    ''' The 64-byte SHA-512 digest encodes to 88 Base64 characters.
    ''' </summary>
    Friend Function HashSHA512ToBase64String(ByVal Value As String) As String

        Dim SHA As SHA512 = New SHA512Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return Convert.ToBase64String(data)

    End Function

    ''' <summary>
    ''' The 16-byte MD5 digest encodes to 24 Base64 characters.
    ''' </summary>
    Friend Function HashMD5ToBase64String(ByVal Value As String) As String

        Dim MD5 As MD5 = New MD5CryptoServiceProvider
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = MD5.ComputeHash(data)
        MD5.Clear()

        Return Convert.ToBase64String(data)

    End Function

    ''' <summary>
    ''' Returns the raw 20-byte digest, the same bytes that HashSHA1ToBase64String encodes.
    ''' </summary>
    Friend Function HashSHA1ToByteArray(ByVal Value As String) As Byte()

        Dim SHA As SHA1 = New SHA1Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return data

    End Function

    Friend Function HashSHA256ToByteArray(ByVal Value As String) As Byte()

        Dim SHA As SHA256 = New SHA256Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return data

    End Function

    Friend Function HashSHA384ToByteArray(ByVal Value As String) As Byte()

        Dim SHA As SHA384 = New SHA384Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return data

    End Function

    ''' <summary>
    ''' Every cipher method below uses this 64-byte result as its source of key and IV bytes.
    ''' Changing the encoding or the algorithm here changes every derived key, so existing
    ''' ciphertexts could no longer be decrypted.
    ''' </summary>
    Friend Function HashSHA512ToByteArray(ByVal Value As String) As Byte()

        Dim SHA As SHA512 = New SHA512Managed
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = SHA.ComputeHash(data)
        SHA.Clear()

        Return data

    End Function

    Friend Function HashMD5ToByteArray(ByVal Value As String) As Byte()

        Dim MD5 As MD5 = New MD5CryptoServiceProvider
        Dim data() As Byte = Encoding.ASCII.GetBytes(Value)

        data = MD5.ComputeHash(data)
        MD5.Clear()

        Return data

    End Function

    Friend Function EncryptTripleDESToBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(23) As Byte
        Dim objIV(7) As Byte
        ' Bytes 0 to 23 of the SHA-512 digest form the 24-byte (192-bit) Triple DES key. Bytes 24
        ' to 31 form the 8-byte IV, which matches the cipher's 8-byte block.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 23
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 24 To 31
            objIV(iLoop - 24) = TempKey(iLoop)
        Next
        Dim TDES As TripleDES = New TripleDESCryptoServiceProvider
        TDES.Key = objKey
        TDES.IV = objIV
        ' Zeros padding fills the last block with zero bytes. For example, "Café" is 5 UTF-8
        ' bytes, padded to 8 bytes, and 8 bytes encode to 12 Base64 characters.
        TDES.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, TDES.CreateEncryptor(), CryptoStreamMode.Write)
        ' The length is a byte count, not a character count. For example, "é" is two UTF-8 bytes.
        objStream.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        ' FlushFinalBlock pads and encrypts the last partial block. Without it, ToArray would miss
        ' those trailing bytes and the ciphertext could not be fully decrypted.
        objStream.FlushFinalBlock()
        Dim EncryptedTripleDES As String = Convert.ToBase64String(objMemStream.ToArray)
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        TDES.Clear()
        TDES = Nothing
        iLoop = Nothing
        Return EncryptedTripleDES

    End Function

    Friend Function DecryptTripleDESFromBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(23) As Byte
        Dim objIV(7) As Byte
        ' The key and IV must be cut from the digest exactly as in EncryptTripleDESToBase64String,
        ' or decryption yields different bytes.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 23
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 24 To 31
            objIV(iLoop - 24) = TempKey(iLoop)
        Next
        Dim TDES As TripleDES = New TripleDESCryptoServiceProvider
        TDES.Key = objKey
        TDES.IV = objIV
        ' Zeros padding carries no check value, so a wrong password yields meaningless text rather
        ' than an error. The zero bytes added on encryption are trimmed from the result.
        TDES.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, TDES.CreateDecryptor(), CryptoStreamMode.Write)
        ' The input must be valid Base64, otherwise Convert.FromBase64String throws
        ' FormatException. Its decoded length should be whole 8-byte blocks, as the encrypt method
        ' produces.
        objStream.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        objStream.FlushFinalBlock()
        ' TrimEnd cannot tell padding apart from text. A plaintext that itself ended in Chr(0)
        ' characters comes back without them.
        Dim DecryptedTripleDES As String = Encoding.UTF8.GetString(objMemStream.ToArray).TrimEnd(Chr(0))
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        TDES.Clear()
        TDES = Nothing
        iLoop = Nothing
        Return DecryptedTripleDES

    End Function

    Friend Function EncryptDESToBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(7) As Byte
        Dim objIV(7) As Byte
        ' DES takes digest bytes 0 to 7 as its 8-byte key and bytes 8 to 15 as its IV. Its key is
        ' therefore the first third of the Triple DES key derived from the same password.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 7
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 8 To 15
            objIV(iLoop - 8) = TempKey(iLoop)
        Next
        Dim DES As DES = New DESCryptoServiceProvider
        DES.Key = objKey
        DES.IV = objIV
        DES.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, DES.CreateEncryptor(), CryptoStreamMode.Write)
        ' DES works in 8-byte blocks. A 9-byte text becomes 16 bytes of ciphertext, which is 24
        ' Base64 characters.
        objStream.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        objStream.FlushFinalBlock()
        Dim EncryptedDES As String = Convert.ToBase64String(objMemStream.ToArray)
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        DES.Clear()
        DES = Nothing
        iLoop = Nothing
        Return EncryptedDES

    End Function

    Friend Function DecryptDESFromBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(7) As Byte
        Dim objIV(7) As Byte
        ' Must slice the digest exactly as EncryptDESToBase64String does.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 7
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 8 To 15
            objIV(iLoop - 8) = TempKey(iLoop)
        Next
        Dim DES As DES = New DESCryptoServiceProvider
        DES.Key = objKey
        DES.IV = objIV
        DES.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, DES.CreateDecryptor(), CryptoStreamMode.Write)
        objStream.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        objStream.FlushFinalBlock()
        Dim DecryptedDES As String = Encoding.UTF8.GetString(objMemStream.ToArray).TrimEnd(Chr(0))
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        DES.Clear()
        DES = Nothing
        iLoop = Nothing
        Return DecryptedDES

    End Function

    Friend Function EncryptRC2ToBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(15) As Byte
        Dim objIV(7) As Byte
        ' RC2 takes digest bytes 0 to 15 as a 16-byte (128-bit) key and bytes 16 to 23 as the IV
        ' for its 8-byte block.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 15
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 16 To 23
            objIV(iLoop - 16) = TempKey(iLoop)
        Next
        Dim RC2 As SymmetricAlgorithm = New RC2CryptoServiceProvider
        RC2.Key = objKey
        RC2.IV = objIV
        RC2.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, RC2.CreateEncryptor(), CryptoStreamMode.Write)
        objStream.Write(Encoding.UTF8.GetBytes(Value), 0, Encoding.UTF8.GetBytes(Value).Length)
        objStream.FlushFinalBlock()
        Dim EncryptedRC2 As String = Convert.ToBase64String(objMemStream.ToArray)
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        RC2.Clear()
        RC2 = Nothing
        iLoop = Nothing
        Return EncryptedRC2

    End Function

    Friend Function DecryptRC2FromBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(15) As Byte
        Dim objIV(7) As Byte
        ' Must slice the digest exactly as EncryptRC2ToBase64String does.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 15
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 16 To 23
            objIV(iLoop - 16) = TempKey(iLoop)
        Next
        Dim RC2 As SymmetricAlgorithm = New RC2CryptoServiceProvider
        RC2.Key = objKey
        RC2.IV = objIV
        RC2.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, RC2.CreateDecryptor(), CryptoStreamMode.Write)
        objStream.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        objStream.FlushFinalBlock()
        Dim DecryptedRC2 As String = Encoding.UTF8.GetString(objMemStream.ToArray).TrimEnd(Chr(0))
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        RC2.Clear()
        RC2 = Nothing
        iLoop = Nothing
        Return DecryptedRC2

    End Function

    Friend Function EncryptRijndaelToBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(31) As Byte
        Dim objIV(15) As Byte
        ' Rijndael takes digest bytes 0 to 31 as a 32-byte (256-bit) key and bytes 32 to 47 as a
        ' 16-byte IV. That IV size matches RijndaelManaged's default 16-byte block.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 31
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 32 To 47
            objIV(iLoop - 32) = TempKey(iLoop)
        Next
        Dim Rijndael As RijndaelManaged = New RijndaelManaged
        Rijndael.Key = objKey
        Rijndael.IV = objIV
        ' With 16-byte blocks, a 20-character ASCII text pads to 32 bytes, which is 44 Base64
        ' characters.
        Rijndael.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, Rijndael.CreateEncryptor(), CryptoStreamMode.Write)
        objStream.Write(Encoding.ASCII.GetBytes(Value), 0, Encoding.ASCII.GetBytes(Value).Length)
        objStream.FlushFinalBlock()
        Dim EncryptedRijndael As String = Convert.ToBase64String(objMemStream.ToArray)
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        Rijndael.Clear()
        Rijndael = Nothing
        iLoop = Nothing
        Return EncryptedRijndael

    End Function

    Friend Function DecryptRijndaelFromBase64String(ByVal Value As String, ByVal Password As String) As String

        Dim objKey(31) As Byte
        Dim objIV(15) As Byte
        ' Must slice the digest exactly as EncryptRijndaelToBase64String does. The ciphertext
        ' length should be whole 16-byte blocks.
        Dim TempKey() As Byte = HashSHA512ToByteArray(Password)
        Dim iLoop As Integer
        For iLoop = 0 To 31
            objKey(iLoop) = TempKey(iLoop)
        Next
        For iLoop = 32 To 47
            objIV(iLoop - 32) = TempKey(iLoop)
        Next
        Dim Rijndael As RijndaelManaged = New RijndaelManaged
        Rijndael.Key = objKey
        Rijndael.IV = objIV
        Rijndael.Padding = PaddingMode.Zeros
        Dim objMemStream As New IO.MemoryStream
        objMemStream.SetLength(0)
        Dim objStream As CryptoStream = New CryptoStream(objMemStream, Rijndael.CreateDecryptor(), CryptoStreamMode.Write)
        objStream.Write(Convert.FromBase64String(Value), 0, Convert.FromBase64String(Value).Length)
        objStream.FlushFinalBlock()
        Dim DecryptedRijndael As String = Encoding.UTF8.GetString(objMemStream.ToArray).TrimEnd(Chr(0))
        objMemStream.Close()
        objStream.Clear()
        objMemStream = Nothing
        objStream = Nothing
        TempKey = Nothing
        objKey = Nothing
        objIV = Nothing
        Rijndael.Clear()
        Rijndael = Nothing
        iLoop = Nothing
        Return DecryptedRijndael

    End Function

    ''' <summary>
    ''' Throws FormatException for text that is not valid Base64.
    ''' </summary>
    Friend Function ConvertBase64StringToBytes(ByVal Value As String) As Byte()

        Return Convert.FromBase64String(Value)

    End Function

    Friend Function ConvertBytesToBase64String(ByVal Value() As Byte) As String

        Return Convert.ToBase64String(Value)

    End Function

    ''' <summary>
    ''' ComputeHash reads the stream to its end, so the whole file is hashed without being loaded
    ''' into one array. The result is 88 Base64 characters.
    ''' </summary>
    Friend Function HashSHA512FileToBase64String(ByVal file As String) As String

        Dim SHA As SHA512 = New SHA512Managed
        ' FileMode.Open requires the file to exist, and FileAccess.Read lets it be hashed without
        ' write permission.
        Dim stream As FileStream = New FileStream(file, FileMode.Open, FileAccess.Read)

        Dim data() As Byte = SHA.ComputeHash(stream)

        stream.Close()
        SHA.Clear()

        Return Convert.ToBase64String(data)

    End Function

End Module
