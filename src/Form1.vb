''' <summary>
''' Runs as a one-shot updater for another application, whose name is its only command-line
''' argument. Form1_Load decides debug visibility and validates the argument. ParseCommandLine
''' stores the derived file names and updater arguments in labels, which DoIT later reads back, so
''' it must run before Timer1 fires. DoIT ends every process with that name, runs the updater and
''' waits for it, deletes the updater, restarts the application and ends itself.
''' </summary>
Public Class Form1

    Dim CommandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
    Dim DebugMode As Boolean = False
    Dim WorkPath As String = ""


    Private Function IsCommandLineValid() As Boolean
        ' Exactly one argument is accepted; none or several shows a critical right-to-left message
        ' and gives False.
        If CommandLineArgs.Count = 1 Then
            IsCommandLineValid = True
        Else
            MsgBox("תקלה בהעברת פרמטרים", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight + MsgBoxStyle.MsgBoxRtlReading + MsgBoxStyle.OkOnly, "")
            IsCommandLineValid = False
        End If
    End Function
    Private Sub ParseCommandLine()
        Dim TMP As String = ""
        If IsCommandLineValid() = False Then
            Exit Sub
        End If
        TMP = System.Windows.Forms.Application.StartupPath
        ' WorkPath is the parent of the startup folder, e.g. startup C:\App\Upd gives C:\App.
        ' Making it current lets the bare file names used later resolve there.
        WorkPath = System.IO.Directory.GetParent(TMP).FullName
        System.IO.Directory.SetCurrentDirectory(WorkPath)

        TMP = ""
        TMP = CommandLineArgs(0)
        lblAppName.Text = TMP.Trim

        ' For argument "Sales" this gives ___Sales.EXE as the updater, and the step below gives
        ' Sales.exe as the program to restart.
        TMP = "___" & lblAppName.Text & ".EXE"
        lblUpdateEXE.Text = TMP.Trim

        ' With WorkPath C:\App this gives -s2 -d"C:\App", quoted so a path with spaces stays one
        ' argument.
        TMP = "-s2 -d" & Chr(34) & WorkPath & Chr(34)
        lblCommandLine4Upd.Text = TMP.Trim

        TMP = lblAppName.Text & ".exe"
        lblExe2RunAfter.Text = TMP.Trim
        lblProcessesRunning.Text = ProcessesRunning(lblAppName.Text)
        TMP = ""
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Debug.DBG is looked for in the startup current directory, since ParseCommandLine has not
        ' yet changed it.
        If System.Diagnostics.Debugger.IsAttached = True Or System.IO.File.Exists("Debug.DBG") Then
            DebugMode = True
        Else
            DebugMode = False
        End If

        lblDebugMode.Visible = DebugMode
        lblCommandLine4Upd.Visible = DebugMode
        lblExe2RunAfter.Visible = DebugMode
        lblUpdateEXE.Visible = DebugMode
        lblProcessesRunning.Visible = DebugMode

        If IsCommandLineValid() = True Then
            ParseCommandLine()
            ' Starting work from the timer lets Load finish so the form is shown before DoIT
            ' blocks the UI thread.
            Timer1.Enabled = True
        Else
            'End Application
            End
        End If
    End Sub


    Public Function ProcessesRunning(ByVal ProcessName As String) As Integer
        Dim intNum As Integer
        Try
            ' Upper bound plus one is the array length, so no match gives -1 + 1 = 0.
            intNum = System.Diagnostics.Process.GetProcessesByName(ProcessName).GetUpperBound(0) + 1
        Catch ex As Exception
            intNum = 0
        End Try
        ProcessesRunning = intNum
    End Function
    Private Sub DoIT()
        Dim TMP As String = ""
        Dim I As Integer = 0
        Dim PP As Process
        Dim EXEFILE As String = ""

        'KILL any process with the name of PROJECT
        For Each PP In System.Diagnostics.Process.GetProcesses()
            Try
                ' One that has exited since the list was taken, or that this user may not end, is passed by.
                If PP.ProcessName = lblAppName.Text Then
                    PP.Kill()
                End If
            Catch ex As Exception
            End Try
        Next

        'RUN UPDATE PROGRAM
        TMP = Chr(34) & WorkPath & "\" & lblUpdateEXE.Text & Chr(34) & " " & lblCommandLine4Upd.Text
        System.Threading.Thread.Sleep(2500)
        For I = 1 To 250
            Me.Top = Me.Top - 1
            Me.Refresh()
            System.Threading.Thread.Sleep(5)
        Next
        System.Threading.Thread.Sleep(1000)
        Try
            ' Wait True with timeout -1 blocks until the updater exits, so deleting it below
            ' happens only after it has finished.
            Shell(TMP, vbNormalNoFocus, True, -1)
        Catch ex As Exception
            MsgBox("הפעלת העידכון נכשלה" & vbNewLine & ex.Message, vbOKOnly + vbCritical + MsgBoxStyle.MsgBoxRight + MsgBoxStyle.MsgBoxRtlReading, "")
        End Try


        Me.Refresh()
        System.Threading.Thread.Sleep(2500)
        For I = 1 To 250
            Me.Top = Me.Top + 1
            Me.Refresh()
            System.Threading.Thread.Sleep(5)
        Next

        Me.Refresh()
        System.Threading.Thread.Sleep(1000)

        ' The relative name resolves against WorkPath, set current in ParseCommandLine.
        If System.IO.File.Exists(lblUpdateEXE.Text) Then
            System.IO.File.Delete(lblUpdateEXE.Text)
        End If

        EXEFILE = Chr(34) & lblExe2RunAfter.Text & Chr(34)
        Try
            ' Wait False starts the application without waiting, and End then closes this program
            ' at once.
            Shell(EXEFILE, vbNormalFocus, False)
        Catch ex As Exception
            MsgBox("הפעלת העידכון נכשלה" & vbNewLine & ex.Message, vbOKOnly + vbCritical + MsgBoxStyle.MsgBoxRight + MsgBoxStyle.MsgBoxRtlReading, "")
        End Try
        EXEFILE = ""
        End
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling first makes the tick run DoIT once.
        Timer1.Enabled = False
        DoIT()
    End Sub
End Class
