' Stand-in for the update package, a self-extracting archive that can't be had here. A package is
' this program with a zip appended; started as ___Sales.EXE -s2 -d"<folder>" (-s2: silent), it
' extracts that zip into <folder>, replacing the files that are there.
Module Program

    Sub Main(ByVal args As String())
        Dim destination As String = args.First(Function(arg) arg.StartsWith("-d")).Substring(2)
        Dim bytes As Byte() = IO.File.ReadAllBytes(Reflection.Assembly.GetExecutingAssembly().Location)
        ' The zip's end record (22 bytes, no comment) holds the size and the offset of its central
        ' directory; where that directory really starts tells how many bytes of program come first.
        Dim endRecord As Integer = bytes.Length - 22
        Dim zipStart As Integer = endRecord - BitConverter.ToInt32(bytes, endRecord + 12) - BitConverter.ToInt32(bytes, endRecord + 16)
        Using archive As New ZipArchive(New IO.MemoryStream(bytes, zipStart, bytes.Length - zipStart))
            For Each entry As ZipArchiveEntry In archive.Entries
                Dim target As String = IO.Path.Combine(destination, entry.FullName)
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                If entry.Name <> "" Then entry.ExtractToFile(target, True)
            Next
        End Using
    End Sub
End Module
