Imports Xunit
Imports ProgramCrypto = TormeRix.PCSpeedDialer2005.modCrypto
Imports CustomActionsCrypto = TormeRix.PCSD2005CustomActions.modCrypto

Public Class CryptoTests

    ' Not a whole number of blocks, and not all ASCII.
    Private Const Text As String = "Crème brûlée"

    <Fact>
    Public Sub EachCipherGivesBackTheTextItEncrypted()
        ' Each line encrypts to Base64 and decrypts with the same password; equality shows that
        ' the accented characters survive both text conversions.
        Assert.Equal(Text, ProgramCrypto.DecryptTripleDESFromBase64String(ProgramCrypto.EncryptTripleDESToBase64String(Text, "pw"), "pw"))
        Assert.Equal(Text, ProgramCrypto.DecryptDESFromBase64String(ProgramCrypto.EncryptDESToBase64String(Text, "pw"), "pw"))
        Assert.Equal(Text, ProgramCrypto.DecryptRC2FromBase64String(ProgramCrypto.EncryptRC2ToBase64String(Text, "pw"), "pw"))
        ' The program's Rijndael encryption keeps to ASCII.
        Assert.Equal("Hello", ProgramCrypto.DecryptRijndaelFromBase64String(ProgramCrypto.EncryptRijndaelToBase64String("Hello", "pw"), "pw"))

        ' The custom-actions module has its own copies of the ciphers, and they are checked
        ' separately, with its Rijndael pair given the accented text as well.
        Assert.Equal(Text, CustomActionsCrypto.DecryptTripleDESFromBase64String(CustomActionsCrypto.EncryptTripleDESToBase64String(Text, "pw"), "pw"))
        Assert.Equal(Text, CustomActionsCrypto.DecryptDESFromBase64String(CustomActionsCrypto.EncryptDESToBase64String(Text, "pw"), "pw"))
        Assert.Equal(Text, CustomActionsCrypto.DecryptRC2FromBase64String(CustomActionsCrypto.EncryptRC2ToBase64String(Text, "pw"), "pw"))
        Assert.Equal(Text, CustomActionsCrypto.DecryptRijndaelFromBase64String(CustomActionsCrypto.EncryptRijndaelToBase64String(Text, "pw"), "pw"))
    End Sub

End Class
