Imports System.Runtime.InteropServices


''' <summary>
''' The installer runs this with "install" or "uninstall" as the first argument.
''' </summary>
Friend Module modMain

    ''' <summary>
    ''' The forms and message boxes shown below need a single-threaded apartment thread.
    ''' </summary>
    <STAThread()>
    Public Sub Main(ByVal args() As String)

        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.DoEvents()

        'If arguments are blank, then don't do anything
        If args.Length = 0 Then
            Exit Sub
        End If

        ' The match is exact and case-sensitive. Any other first argument does nothing, and
        ' further arguments are ignored.
        Select Case args(0)
            ' Install steps are not guarded, so an exception here ends the program before the
            ' later prompts. The Run value is quoted because the startup path may contain
            ' spaces.
            Case "install"

                'Add registry item for startup mode
                WriteSystemRegValue(RunRegKey, "PCSpeedDialer 2005", """" & System.Windows.Forms.Application.StartupPath & "\PCSD2005.exe" & """")

                'Set up hotkeys
                Dim frmHK As New TormeRix.PCSD2005CustomActions.frmHotkeys
                ' ShowDialog blocks until the form closes and does not dispose it, hence the
                ' explicit Dispose.
                frmHK.ShowDialog()
                frmHK.Dispose()

                'Register 2005 Special Edition Add-On
                Dim regAPI As New RegistrationServices
                ' SetCodeBase records the DLL's file path in the COM registration, so it is
                ' loaded from the install folder. LoadFile throws if the DLL is not beside
                ' this executable.
                regAPI.RegisterAssembly(System.Reflection.Assembly.LoadFile(System.Windows.Forms.Application.StartupPath & "\PCSD2005SE.dll"), AssemblyRegistrationFlags.SetCodeBase)

                'Display reminder to restart computer
                System.Windows.Forms.MessageBox.Show("Although it is not required, it is recommended that you restart your computer once installation is finished.", "Restart", MessageBoxButtons.OK, MessageBoxIcon.Information)

                'Ask to display help file
                If System.Windows.Forms.MessageBox.Show("Do you want to view PCSpeedDialer's help file?", "View Help", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim startInfo As New ProcessStartInfo(System.Windows.Forms.Application.StartupPath & "\Help\PCSD2005.chm")
                    startInfo.WindowStyle = ProcessWindowStyle.Maximized
                    System.Diagnostics.Process.Start(startInfo)
                End If
            ' Each step is wrapped on its own so that one failure does not stop the rest of
            ' the removal.
            Case "uninstall"

                'Delete user reg value data
                Try
                    DeleteUserRegKey(AppRegKey)
                Catch
                End Try

                'Delete system reg value data
                Try
                    DeleteSystemRegKey(AppRegKey)
                Catch
                End Try

                'Delete registry item for startup mode
                Try
                    ' Blanking the Run value first leaves it harmless if the delete below
                    ' fails.
                    WriteSystemRegValue(RunRegKey, "PCSpeedDialer 2005", "")
                Catch
                End Try
                Try
                    DeleteSystemRegValue(RunRegKey, "PCSpeedDialer 2005")
                Catch
                End Try

                'Unregister 2005 Special Edition Add-On
                Dim regAPI As New RegistrationServices
                Try
                    regAPI.UnregisterAssembly(System.Reflection.Assembly.LoadFile(System.Windows.Forms.Application.StartupPath & "\PCSD2005SE.dll"))
                Catch
                End Try

                'Display a feedback form (but trap for any problems if the form doesn't exist, yet this is an old version before the form was introduced)
                Try
                    If System.Windows.Forms.MessageBox.Show("We would greatly appreciate to receive some feedback from you regarding this product." & vbCrLf & "If you would be kind enough to submit some feedback please click 'Yes', otherwise click 'No'.", "Feedback", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' Any exception from here on, including one raised by the form itself,
                        ' is swallowed.
                        Dim frmF As New frmFeedback
                        frmF.ShowDialog()
                        frmF.Dispose()
                    End If
                Catch
                End Try

        End Select
    End Sub

End Module
