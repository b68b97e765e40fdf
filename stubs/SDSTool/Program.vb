' Stand-in for the archive tool sdstool.exe, which can't be had here. The game's own .sds
' format is out of reach, so an archive is a zip file:
'   e -o DIR FILE   writes every file held in FILE into DIR, and DIR\Stream.xml listing them
'   c -o FILE XML   writes FILE anew from the files that XML lists, read from XML's folder
Module Program
    Function Main(args As String()) As Integer
        If args.Length <> 4 OrElse args(1) <> "-o" Then
            Console.Error.WriteLine("usage: sdstool.exe e -o DIR FILE | sdstool.exe c -o FILE XML")
            Return 1
        End If
        Dim target As String = args(2).Replace("\"c, Path.DirectorySeparatorChar)
        Dim source As String = args(3).Replace("\"c, Path.DirectorySeparatorChar)
        If args(0) = "e" Then
            Directory.CreateDirectory(target)
            Dim stream As XElement = <Stream/>
            Using archive As ZipArchive = ZipFile.OpenRead(source)
                For Each entry As ZipArchiveEntry In archive.Entries
                    entry.ExtractToFile(Path.Combine(target, entry.FullName), True)
                    stream.Add(<File><%= entry.FullName %></File>)
                Next
            End Using
            stream.Save(Path.Combine(target, "Stream.xml"))
        ElseIf args(0) = "c" Then
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(source))
            Dim names As IEnumerable(Of XElement) = XElement.Load(source).<File>
            File.Delete(target)
            Using archive As ZipArchive = ZipFile.Open(target, ZipArchiveMode.Create)
                For Each name As XElement In names
                    archive.CreateEntryFromFile(Path.Combine(folder, name.Value), name.Value)
                Next
            End Using
        Else
            Console.Error.WriteLine("unknown mode " & args(0))
            Return 1
        End If
        Return 0
    End Function
End Module
