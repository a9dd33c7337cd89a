' Stand-in for the device's Microsoft.WindowsCE.Forms assembly (.NET Compact Framework):
' where the device would turn its screen, it prints one line.
Namespace Microsoft.WindowsCE.Forms

    Public Enum ScreenOrientation
        Angle0
    End Enum

    Public Class SystemSettings

        Public Shared WriteOnly Property ScreenOrientation() As ScreenOrientation
            Set(ByVal value As ScreenOrientation)
                Console.WriteLine("Screen orientation set to " & value.ToString())
            End Set
        End Property

    End Class

End Namespace
