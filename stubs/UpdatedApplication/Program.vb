' Stand-in for the application that AppUpdater updates and starts again (copied as Sales.exe): it
' writes a line into started.txt in its current folder, to show that it was started, and where.
Module Program

    Sub Main()
        IO.File.AppendAllText("started.txt", "started in " & IO.Directory.GetCurrentDirectory() & vbNewLine)
    End Sub
End Module
