Imports Xunit
Imports TormeRix.PCSpeedDialer2005

<Collection("Program")>
Public Class AboutAndHelpTests

    <Fact>
    Public Sub AboutShowsTheRegisteredOwnerAndTheVersion()
        ' The owner is written before the form is created and shown, so whatever the form reads
        ' while opening already sees this name.
        modRegistry.WriteSystemRegValue(modRegistry.OSInfoRegKey, "RegisteredOwner", "Ada Lovelace")
        Using about As New frmAbout
            about.Show()
            Assert.Equal("Registered to Ada Lovelace", about.lblRegisteredTo.Text)
            Assert.Equal("Application version: " & Application.ProductVersion, about.lblAppVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub HelpSaysItIsUnavailableWhenTheFileCannotBeOpened()
        ResetRegistry()
        Dim form As frmMain = StartMain()
        Try
            ' Answering clicks OK on every message box that appears; exactly one box must appear,
            ' and its text must begin with the unavailable notice.
            Dim texts As List(Of String) = Answering(DialogResult.OK, Sub() form.btnHelp.PerformClick())
            Assert.StartsWith("Help is unavailable: ", texts.Single())
        Finally
            StopMain()
        End Try
    End Sub

End Class
