' Runs the built AppUpdater.exe under Mono as a user would, from <app>/upd, where <app> is a new
' application folder. The README's test command builds the program and the stand-ins first and
' runs these tests inside xvfb-run, so that the windows can be found by their text with xdotool.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh instance with its own application folder, and Dispose removes that folder
''' and every process the test started.
''' </summary>
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' Goes four folders up from the test binary folder to the repository root, which Built uses to
    ''' find each project's build output.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
    Private ReadOnly App As String = Directory.CreateTempSubdirectory("appupdater").FullName
    Private ReadOnly StartFolder As String = Path.Combine(App, "upd")
    Private ReadOnly Package As String = Path.Combine(App, "___Sales.EXE")
    Private ReadOnly Started As String = Path.Combine(App, "started.txt")
    ''' <summary>
    ''' Every process a test starts is added here, so Dispose can end it even when an assertion
    ''' fails first.
    ''' </summary>
    Private ReadOnly Running As New List(Of Process)

    Public Sub New()
        Directory.CreateDirectory(StartFolder)
        File.Copy(Built("src", "AppUpdater"), Path.Combine(StartFolder, "AppUpdater.exe"))
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("Sales Other")>
    Public Sub RefusesAWrongCommandLine(arguments As String)
        StageApplication(App)
        StagePackage()
        Dim updater As Process = StartUpdater(arguments)

        ' Polls for a visible window named OK, taken as the error message. The package is staged,
        ' so a wrong command line alone must cause it.
        Assert.True(WaitFor(Function() VisibleWindowNames().Contains("OK")), "no error message")
        Assert.DoesNotContain("עידכון תוכנה", VisibleWindowNames())
        Answer()
        Assert.True(updater.WaitForExit(10000), "did not end once answered")
        ' Once answered, the package must still be there and Sales.exe must not have been started.
        Assert.True(File.Exists(Package))
        Assert.False(File.Exists(Started))
    End Sub

    <Fact>
    Public Sub UpdatesTheApplicationAndStartsItAgain()
        Dim sales As String = Path.Combine(App, "Sales.exe")
        ' A copy of sleep named Sales.exe gives a running process that the updater must end before
        ' it replaces the file, as the HasExited check below expects.
        File.Copy("/bin/sleep", sales)
        Dim oldSales As Process = Process.Start(sales, "300")
        Running.Add(oldSales)
        StagePackage()
        ' With this empty file in the start folder, DebugValues("1") is expected among the window
        ' names.
        File.WriteAllText(Path.Combine(StartFolder, "Debug.DBG"), "")
        Dim updater As Process = StartUpdater("Sales")

        ' Except(...).Any() is False only when every debug value appears among the visible window
        ' names.
        Assert.True(WaitFor(Function() Not DebugValues("1").Except(VisibleWindowNames()).Any()), "debug values not shown")
        Assert.True(updater.WaitForExit(60000), "did not end")
        Assert.True(oldSales.HasExited)
        Assert.Equal("new data", File.ReadAllText(Path.Combine(App, "data.txt")))
        Assert.Equal(File.ReadAllBytes(Built("stubs/UpdatedApplication", "UpdatedApplication")), File.ReadAllBytes(sales))
        Assert.False(File.Exists(Package))
        Assert.True(StartsInTheApplicationFolder(), "Sales.exe was not started")
    End Sub

    <Fact>
    Public Sub ReportsAPackageThatFailsToStartAndStillStartsTheApplication()
        ' No package is staged here, so starting it fails; the error is expected to name Sales,
        ' and the application must still start.
        StageApplication(App)
        Dim updater As Process = StartUpdater("Sales")

        Assert.True(WaitFor(Function() VisibleWindowNames().Contains("OK")), "no error message")
        Dim shown As String() = VisibleWindowNames()
        Assert.Contains("Sales", shown)
        ' Without Debug.DBG in the start folder, none of the debug values may be shown.
        Assert.Empty(DebugValues("0").Intersect(shown))
        Answer()
        Assert.True(updater.WaitForExit(30000), "did not end once answered")
        Assert.True(StartsInTheApplicationFolder(), "Sales.exe was not started")
    End Sub

    <Fact>
    Public Sub UpdatesWhenProcessesEndOrCannotBeEnded()
        ' Short-lived processes, some of which end while the updater goes through the list.
        For churn As Integer = 1 To 4
            ' Each loop starts sleep processes that end every 5 ms, so processes vanish while the
            ' updater goes through the list.
            Running.Add(Process.Start("sh", "-c ""while :; do sleep 0.005; done"""))
        Next
        ' Another user's Sales, started by its name from another folder, which the user nobody may not end.
        Dim otherFolder As String = Path.Combine(App, "other")
        Directory.CreateDirectory(otherFolder)
        File.Copy("/bin/sleep", Path.Combine(otherFolder, "Sales.exe"))
        ' exec replaces the shell with Sales.exe found through PATH, so the process runs by that
        ' name from otherFolder and is owned by the test user.
        Running.Add(Process.Start("sh", "-c ""PATH=" & otherFolder & ":$PATH exec Sales.exe 300"""))
        StageApplication(App)
        StagePackage()
        Dim updater As Process = StartUpdater("Sales", "nobody")

        Assert.True(updater.WaitForExit(60000), "did not end")
        Assert.Equal("new data", File.ReadAllText(Path.Combine(App, "data.txt")))
        Assert.False(File.Exists(Package))
        Assert.True(StartsInTheApplicationFolder(), "Sales.exe was not started")
    End Sub

    ' The application stand-in, executable as Mono needs to find it by its bare name.
    Private Shared Sub StageApplication(folder As String)
        Dim target As String = Path.Combine(folder, "Sales.exe")
        File.Copy(Built("stubs/UpdatedApplication", "UpdatedApplication"), target)
        Run("chmod", "+x " & target)
    End Sub

    ' A package: the package stand-in with a zip of a new Sales.exe and a data file appended.
    Private Sub StagePackage()
        Dim content As String = Directory.CreateTempSubdirectory("package").FullName
        StageApplication(content)
        File.WriteAllText(Path.Combine(content, "data.txt"), "new data")
        Dim zip As String = content & ".zip"
        ZipFile.CreateFromDirectory(content, zip)
        File.WriteAllBytes(Package, File.ReadAllBytes(Built("stubs/UpdatePackage", "UpdatePackage")).Concat(File.ReadAllBytes(zip)).ToArray())
        Directory.Delete(content, True)
        File.Delete(zip)
    End Sub

    Private Function StartUpdater(arguments As String, Optional user As String = Nothing) As Process
        Dim info As New ProcessStartInfo("mono", "AppUpdater.exe " & arguments) With {.WorkingDirectory = StartFolder}
        If user IsNot Nothing Then
            ' Another user owns the application folder and reaches the display by a copy of its cookie there.
            info.FileName = "runuser"
            info.Arguments = "-u " & user & " -- mono " & info.Arguments
            info.Environment("XAUTHORITY") = Path.Combine(App, "Xauthority")
            ' The cookie is copied before the chown below, so it also passes to the other user,
            ' who can then read it.
            File.Copy(Environment.GetEnvironmentVariable("XAUTHORITY"), info.Environment("XAUTHORITY"))
            Run("chown", "-R " & user & " " & App)
        End If
        ' MONO_IOMAP=all has Mono map file names case-insensitively and accept backslashes, so
        ' names that differ from the files on disk only in those ways still resolve.
        info.Environment("MONO_IOMAP") = "all"
        Dim updater As Process = Process.Start(info)
        Running.Add(updater)
        Return updater
    End Function

    Private Shared Function VisibleWindowNames() As String()
        ' An empty --name matches every window, and %@ prints the name of each match on its own
        ' line.
        Return Run("xdotool", "search --onlyvisible --name """" getwindowname %@").Split(ControlChars.Lf)
    End Function

    Private Shared Sub Answer()
        ' The pause lets the message box take focus before Return is sent to it.
        Threading.Thread.Sleep(500)
        Run("xdotool", "key Return")
    End Sub

    Private Shared Function Run(command As String, arguments As String) As String
        Dim info As New ProcessStartInfo(command, arguments) With {.RedirectStandardOutput = True, .RedirectStandardError = True}
        Using tool As Process = Process.Start(info)
            ' Output is read to the end before WaitForExit, so a tool that fills its output pipe
            ' cannot block while waiting.
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Return output
        End Using
    End Function

    ' What the debug view shows for "Sales", given how many Sales processes were running.
    Private Function DebugValues(processesRunning As String) As String()
        ' Same order as the expected view: the flag, the package, its arguments with the quoted
        ' App folder, the application, and the count as text.
        Return {"DebugMode", "___Sales.EXE", "-s2 -d""" & App & """", "Sales.exe", processesRunning}
    End Function

    Private Function StartsInTheApplicationFolder() As Boolean
        ' Trim drops the trailing newline, and an exact match also fails if the file holds more
        ' than one line. For example, a second start leaves two lines, and the test fails.
        Return WaitFor(Function() File.Exists(Started) AndAlso File.ReadAllText(Started).Trim() = "started in " & App)
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        ' Polls every 200 ms and gives up after 20 seconds, returning False instead of throwing.
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Threading.Thread.Sleep(200)
        Loop
        Return True
    End Function

    Private Shared Function Built(project As String, name As String) As String
        Return Path.Combine(Root, project, "bin", "Debug", "net48", name & ".exe")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each leftOver As Process In Running
            ' Kill(True) also ends the process's descendants, such as the sleep started by each
            ' shell loop.
            If Not leftOver.HasExited Then leftOver.Kill(True)
        Next
        Directory.Delete(App, True)
    End Sub
End Class
