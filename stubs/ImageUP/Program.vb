' Stand-in for the main program, ImageUP.exe: like the main program when it is opened,
' it writes its version into Version.txt in the current folder, then ends.
Module Program
    Sub Main()
        IO.File.WriteAllText("Version.txt", "1.2.0")
    End Sub
End Module
