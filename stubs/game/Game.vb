' Stand-in for the game itself, which is another program: it records that it ran, by writing
' its own file name to ran.txt beside itself, and ends.
Imports System.IO

Module Game
    Sub Main()
        Dim self As String = Reflection.Assembly.GetEntryAssembly().Location
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(self), "ran.txt"), Path.GetFileName(self))
    End Sub
End Module
