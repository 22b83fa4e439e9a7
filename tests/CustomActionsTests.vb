Imports Xunit
Imports Microsoft.Win32

<Collection("Program")>
Public Class CustomActionsTests

    <Fact>
    Public Sub UninstallRemovesTheKeysAndTheRunValueThenAsksForFeedback()
        ' One value goes in each place the uninstall must clean: a user hotkey record, the machine
        ' program key, and the Run value.
        Registry.CurrentUser.CreateSubKey("Software\PCSpeedDialer 2005\Hotkeys").SetValue("Google.com", "Google.com|http://www.google.com||1228835|6|71|0")
        Registry.LocalMachine.CreateSubKey("Software\PCSpeedDialer 2005").SetValue("x", "1")
        Registry.LocalMachine.CreateSubKey(TormeRix.PCSD2005CustomActions.modRegistry.RunRegKey).SetValue("PCSpeedDialer 2005", "x")
        ' The argument array selects the uninstall path, and the feedback question is answered No.
        Dim texts As List(Of String) = Answering(DialogResult.No, Sub() TormeRix.PCSD2005CustomActions.modMain.Main({"uninstall"}))
        Assert.StartsWith("We would greatly appreciate to receive some feedback", texts.Single())
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\PCSpeedDialer 2005"))
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\PCSpeedDialer 2005"))
        ' The Run key itself must still exist, because GetValue is called on it; only the
        ' program's value must be gone.
        Assert.Null(Registry.LocalMachine.OpenSubKey(TormeRix.PCSD2005CustomActions.modRegistry.RunRegKey).GetValue("PCSpeedDialer 2005"))
    End Sub

End Class
