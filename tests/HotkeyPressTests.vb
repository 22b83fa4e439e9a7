Imports System.IO
Imports Xunit
Imports TormeRix.PCSpeedDialer2005

<Collection("Program")>
Public Class HotkeyPressTests

    ''' <summary>
    ''' xdotool sends the keys, then the wait succeeds only when the target has made the marker, the
    ''' stored record ends in the expected count, and the list's fifth column shows the same count.
    ''' </summary>
    Private Function Press(ByVal keys As String, ByVal marker As String, ByVal count As String) As Boolean
        Process.Start("xdotool", "key " & keys).WaitForExit()
        Return WaitFor(Function() File.Exists(marker) AndAlso modRegistry.ReadUserRegValue(HotkeysKey, "Touch").EndsWith("|" & count) AndAlso mainForm.lvwHotKeys.Items(0).SubItems(4).Text = count)
    End Function

    <Fact>
    Public Sub PressingTheKeysStartsTheTargetCountsTheUseAndShowsTheNoticeWhenOn()
        ' A new GUID in the path keeps a leftover file from an earlier run from satisfying the
        ' check.
        Dim marker As String = Path.Combine(Path.GetTempPath(), "pcsd2005-pressed-" & Guid.NewGuid().ToString())
        ' Touch runs touch on the marker with modifiers 3 and key 80 (P), and its count starts at
        ' 4, so the first press must give 5.
        ResetRegistry("Touch|/usr/bin/touch|" & marker & "|0|3|80|4")
        Dim form As frmMain = StartMain()
        Try
            Assert.True(Press("ctrl+alt+p", marker, "5"))
            Dim notice As frmOSD = Application.OpenForms.OfType(Of frmOSD)().Single()
            Assert.True(notice.Visible)
            notice.Close()

            ' The marker is removed so the second press has to create it again.
            File.Delete(marker)
            form.chkUseOSD.Checked = False
            Assert.True(Press("ctrl+alt+p", marker, "6"))
            Assert.DoesNotContain(Application.OpenForms.OfType(Of frmOSD)(), Function(f) f.Visible)
        Finally
            StopMain()
            ' The marker is deleted again here so that a failed run leaves nothing behind.
            File.Delete(marker)
        End Try
    End Sub

End Class
