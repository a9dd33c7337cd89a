' Polls every two seconds whether the lock screen registry value Active is 1 and, once per such
' active period, sets screen orientation to Angle0.
Imports System.Threading
Imports Microsoft.Win32

Module Module1

    Sub Main()

        Dim prKey As RegistryKey
        Dim portraitApplied As Boolean

        prKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Shell\LockScreen", False)
        portraitApplied = False
        While True
            If prKey IsNot Nothing AndAlso prKey.GetValue("Active") = 1 Then
                ' Only the first poll of an active period applies the orientation; later polls
                ' just wait.
                If portraitApplied = True Then
                    Thread.Sleep(2000)
                    Continue While
                End If

                portraitApplied = True
                Try
                    Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
                Catch
                    ' Clearing the flag makes the next poll retry.
                    portraitApplied = False
                End Try
            Else
                ' Resetting lets the next activation rotate again.
                portraitApplied = False
            End If

            Thread.Sleep(2000)
            Thread.Sleep(0)

        End While

    End Sub

End Module
