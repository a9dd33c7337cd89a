Imports System.Threading
Imports Microsoft.Win32

Module Module1

    Sub Main()

        Dim prKey As RegistryKey
        Dim flag As Boolean

        prKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Shell\LockScreen", False)
        flag = False
        While True
            If prKey IsNot Nothing AndAlso prKey.GetValue("Active") = 1 Then
                If flag = True Then
                    Thread.Sleep(2000)
                    Continue While
                End If

                ' Set before the attempt so portrait is applied only once per lock-screen
                ' activation; cleared on failure so the next pass retries.
                flag = True
                Try
                    Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
                Catch
                    flag = False
                End Try
            Else
                ' Re-arms the one-time switch once the lock screen goes off.
                flag = False
            End If

            Thread.Sleep(2000)
            Thread.Sleep(0)

        End While

    End Sub

End Module
