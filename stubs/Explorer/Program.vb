' Stand-in for the file manager explorer.exe, a host program that isn't here: it prints the
' folder it is given and the names that the folder holds.
Module Program
    Sub Main(args As String())
        Dim folder As String = args(0).Replace("\"c, Path.DirectorySeparatorChar)
        Console.WriteLine(folder)
        For Each entry As String In Directory.GetFileSystemEntries(folder)
            Console.WriteLine("  " & Path.GetFileName(entry))
        Next
    End Sub
End Module
