' Stand-in for the device's Microsoft.WindowsCE.Forms assembly (.NET Compact Framework):
' where the device would turn its screen, it keeps the value and prints one line.
Namespace Microsoft.WindowsCE.Forms

    Public Enum ScreenOrientation
        Angle0
    End Enum

    Public Class SystemSettings

        Private Shared orientation As ScreenOrientation

        Public Shared Property ScreenOrientation() As ScreenOrientation
            Get
                Return orientation
            End Get
            Set(ByVal value As ScreenOrientation)
                orientation = value
                Console.WriteLine("Screen orientation set to " & value.ToString())
            End Set
        End Property

    End Class

End Namespace
