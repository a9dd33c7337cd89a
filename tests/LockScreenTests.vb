Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Threading.Tasks
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Checks that the program in the BackPortrait assembly prints one Angle0 orientation change each
''' time the lock-screen Active registry value becomes 1. It counts those changes in redirected
''' console output, and the registry is kept in a fresh temporary folder.
''' </summary>
Public Class LockScreenTests

    Private ReadOnly output As New StringWriter()

    Private Function Switches() As Integer
        ' Splitting on Angle0 gives one more piece than there are matches: two matches give three
        ' pieces, so the result is 2.
        Return output.ToString().Split(New String() {"Angle0"}, StringSplitOptions.None).Length - 1
    End Function

    Private Function WaitForSwitches(ByVal expected As Integer) As Integer
        Dim deadline As DateTime = DateTime.Now.AddSeconds(30)
        ' Polls every 100 ms for up to 30 seconds, then returns the count even if it is short.
        While Switches() < expected AndAlso DateTime.Now < deadline
            Thread.Sleep(100)
        End While
        Return Switches()
    End Function

    Private Function StartProgram() As Task
        Return Task.Run(Sub() Assembly.Load("BackPortrait").EntryPoint.Invoke(Nothing, Nothing))
    End Function

    <Fact>
    Public Sub AppliesPortraitOncePerLockScreenActivation()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", folder)
        ' The program must still be running after three seconds.
        Assert.False(StartProgram().Wait(3000))
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Shell\LockScreen")
        key.SetValue("Active", 0)
        Console.SetOut(output)

        StartProgram()

        Thread.Sleep(5000)
        Assert.Equal(0, Switches())

        key.SetValue("Active", 1)
        Assert.Equal(1, WaitForSwitches(1))
        ' Keeping Active at 1 must not add more switches.
        Thread.Sleep(6000)
        Assert.Equal(1, Switches())

        key.SetValue("Active", 0)
        Thread.Sleep(5000)
        key.SetValue("Active", 1)
        Assert.Equal(2, WaitForSwitches(2))
    End Sub

End Class
