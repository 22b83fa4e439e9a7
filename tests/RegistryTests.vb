Imports Xunit
Imports TormeRix.PCSpeedDialer2005

Public Class RegistryTests

    <Fact>
    Public Sub MissingKeysAndValuesReadAsEmptyAndDeleteReportsFalse()
        ' A missing key and a missing value in either hive read as an empty string, never an
        ' error.
        Assert.Equal("", modRegistry.ReadUserRegValue("Software\PCSD2005 Tests\None", "x"))
        Assert.Equal("", modRegistry.ReadSystemRegValue("Software\PCSD2005 Tests\None", "x"))
        Assert.Equal("", modRegistry.ReadClassesRootRegValue("nosuchscheme\shell\open\command", ""))
        ' Deleting from a key that does not exist reports false, and the write that follows
        ' creates the key and reports true.
        Assert.False(modRegistry.DeleteUserRegValue("Software\PCSD2005 Tests\None", "x"))
        Assert.True(modRegistry.WriteUserRegValue("Software\PCSD2005 Tests", "x", "1"))
        Assert.Equal("", modRegistry.ReadUserRegValue("Software\PCSD2005 Tests", "y"))
        Assert.True(modRegistry.DeleteUserRegValue("Software\PCSD2005 Tests", "x"))
        ' A second delete of the same value reports false because the first delete already removed
        ' it.
        Assert.False(modRegistry.DeleteUserRegValue("Software\PCSD2005 Tests", "x"))
    End Sub

End Class
