' Drives a SQL Server load test from a Windows form. Up to ten background threads each run the
' same loop: pause, open a connection, then execute up to eight statements from the form's text
' boxes, logging each statement's time. Workers read text boxes through uiText and write the log
' through insertLog, both marshalled by Invoke. The UI thread owns lblInfo, the shared count of
' iterations begun, and lblTotal, the target of threads times iterations. btnGo's caption doubles
' as the run state, and all settings live under SOFTWARE\DBLoadTest in the current user's
' registry, loaded when the form loads and saved whenever a field loses focus.
Imports System

Imports Microsoft.Win32

Imports System.Threading
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports System.Security.Principal


''' <summary>
''' The ten thread fields made here are never started. btnGo_Click replaces all ten with new Thread
''' objects on each Start, because a started Thread can't be started again. The finish check, the
''' Stop branch and fixRunningThreads all act on whatever objects the fields hold at that moment.
''' </summary>
Public Class main
    'Ini threads

    'Create a new thread that should run the function
    Dim oT1 As New System.Threading.Thread(AddressOf doSql)
    Dim oT2 As New System.Threading.Thread(AddressOf doSql)
    Dim oT3 As New System.Threading.Thread(AddressOf doSql)
    Dim oT4 As New System.Threading.Thread(AddressOf doSql)
    Dim oT5 As New System.Threading.Thread(AddressOf doSql)
    Dim oT6 As New System.Threading.Thread(AddressOf doSql)
    Dim oT7 As New System.Threading.Thread(AddressOf doSql)
    Dim oT8 As New System.Threading.Thread(AddressOf doSql)
    Dim oT9 As New System.Threading.Thread(AddressOf doSql)
    Dim oT10 As New System.Threading.Thread(AddressOf doSql)

    ''' <summary>
    ''' Follows the slider. It feeds the lblTotal product and the number of threads
    ''' fixRunningThreads keeps active; btnGo_Click reads the slider itself.
    ''' </summary>
    Dim iNumThreads As Integer
    ''' <summary>
    ''' Set by the first finish check of a run so that only one "Finished" box shows; reset on each
    ''' Start.
    ''' </summary>
    Dim bFinished As Boolean = False


    Private Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iNumThreads = 1

        ' btnGo_Click and trkThreads_Scroll read this caption as the run state, so it must begin
        ' as "Start".
        btnGo.Text = "Start"

        'Load settings 
        loadSettings()

        insertLog("Application started")

        ' Without a licence the slider is capped at 1 and boxes 2 to 8 are emptied and disabled,
        ' so runIteration skips them and only sql1 runs on one thread. saveSettings writes every
        ' box, so the next save stores those statements as empty. lblThreads and lblTotal keep
        ' what loadSettings computed from the stored count until the slider or iteration box
        ' changes.
        If isLicenced() = False Then
            trkThreads.Maximum = 1
            trkThreads.Value = 1
            iNumThreads = 1

            txtSql2.Text = ""
            txtSql2.Enabled = False
            txtSql3.Text = ""
            txtSql3.Enabled = False
            txtSql4.Text = ""
            txtSql4.Enabled = False
            txtSql5.Text = ""
            txtSql5.Enabled = False
            txtSql6.Text = ""
            txtSql6.Enabled = False
            txtSql7.Text = ""
            txtSql7.Enabled = False
            txtSql8.Text = ""
            txtSql8.Enabled = False
        End If
    End Sub

    Private Function isLicenced() As Boolean
        Dim sRegTo, sKey As String
        ' Creating the key first makes sure OpenSubKey finds it and returns a key rather than
        ' Nothing.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest")
        Dim rk As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest", _
                                                                       RegistryKeyPermissionCheck.ReadWriteSubTree, _
                                                                       RegistryRights.FullControl)

        ' Only Registeredto decides the result. GetValue gives Nothing for a missing value, and VB
        ' string comparison treats Nothing as equal to "", so a missing value and an empty one
        ' both count as unlicensed.
        sRegTo = rk.GetValue("Registeredto")
        sKey = rk.GetValue("Licencekey")

        'Veeeeery simply check ;)

        If sRegTo = "" Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Calls from the worker threads in runIteration are passed to the UI thread, which owns the log.
    ''' </summary>
    Private Sub insertLog(ByVal sLogText As String)
        If Me.InvokeRequired Then
            ' Invoke waits until the UI thread has added the line, so one thread's entries appear
            ' in the order it wrote them. The time stamp is taken on the UI thread when the line
            ' is added.
            Me.Invoke(New Action(Of String)(AddressOf insertLog), sLogText)
            Return
        End If
        'Insert text into log
        logWindow.lstLog.Items.Add(Now & " - " & sLogText)
    End Sub

    ''' <summary>
    ''' Each started thread runs this loop. The count and pause are read from the text boxes on the
    ''' UI thread, and Val makes an empty box or other text 0. The For bound is evaluated once, so
    ''' editing the count mid-run does not change a running loop.
    ''' </summary>
    Private Sub doSql()
        'Execute the sql s

        Dim a As Integer

        ' Invoke throws InvalidOperationException once the form is closed. The program is then
        ' ending, and so does the loop.
        Try
            ' Each started thread runs the full count, so 3 threads with "100" run 300 iterations,
            ' the figure lblTotal shows. The pause comes before every iteration, the first
            ' included: with "1000" and 100 iterations a thread spends at least 100 s sleeping. An
            ' Abort from the finish check or from Stop raises ThreadAbortException, which this
            ' Catch doesn't take, and the thread ends.
            For a = 1 To Val(uiText(txtItterations))
                'Sleep a while
                Thread.Sleep(Val(uiText(txtSleep)))

                'Do sql 

                runIteration()
            Next
        Catch ex As InvalidOperationException
        End Try

    End Sub

    ''' <summary>
    ''' Reads a text box on the UI thread, which owns it, for the worker threads.
    ''' </summary>
    Private Function uiText(ByVal oBox As TextBox) As String
        ' Invoke blocks the worker until the UI thread has run the lambda, and its Object result
        ' is converted to String. Each call sees the box as it is at that moment.
        Return Me.Invoke(New Func(Of String)(Function() oBox.Text))
    End Function

    ''' <summary>
    ''' Runs one iteration on the worker thread that calls it. It bumps the done counter, opens a
    ''' new connection, optionally clears the server caches, then executes each non-empty statement
    ''' from 1 to 8 in order on that one connection, logging each duration.
    ''' </summary>
    Private Sub runIteration()

        ' One stopwatch per iteration, reset before each statement, so each logged time covers
        ' only that statement's ExecuteNonQuery.
        Dim oStopWatch As New Stopwatch




        'increase infolabel
        ' Only the label and the finish check are marshalled to the UI thread, which owns them;
        ' the SQL runs here on the worker thread, so the threads load the server at the same time
        ' and the form stays responsive.
        Me.Invoke(New MethodInvoker(Sub()
            'This is the part we want to run. it increases the label. 
            SyncLock lblInfo
                ' An empty label is taken as 0 so that CInt has a number to convert.
                If lblInfo.Text.Trim = "" Then lblInfo.Text = "0"
                ' The count rises as the iteration begins, before any SQL runs, so lblInfo counts
                ' iterations started. With 2 threads and 3 iterations, the sixth start makes it 6,
                ' and the next thread to reach the finish check ends the run.
                lblInfo.Text = CInt(lblInfo.Text) + 1
            End SyncLock
        End Sub))


        Dim cmd As SqlCommand
        ' A fresh connection is opened for every iteration and closed once all eight
        ' statements have run. A connection that can't be opened is logged, the statements
        ' then fail and are logged in turn, and the run goes on.
        Dim con As New SqlConnection
        Try
            ' The connection string is read anew each iteration, so an edit takes effect from the
            ' next iteration on every thread.
            con.ConnectionString = uiText(txtConStr)
            con.Open()
        Catch ex As Exception
            If Err.Number > 0 Then
                insertLog("Error opening connection. " & Err.Description)
            End If
        End Try

        ' One command carries every statement of this iteration, and only CommandText changes, so
        ' all of them share the one connection and run one after another.
        cmd = New SqlCommand
        cmd.Connection = con

        'If user supplies this settings then purge the cache
        If chkClearCache.Checked = True Then
            insertLog("Clearing cache")
            Try
                cmd.CommandText = "DBCC FREEPROCCACHE"
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error clearing cache freeproccache. " & Err.Description)
                End If
            End Try

            Try
                cmd.CommandText = "DBCC DROPCLEANBUFFERS"
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error clearing cache dropcleanbuffers. " & Err.Description)
                End If
            End Try

        End If


        'Lets start with the rest of the sql statements

        If uiText(txtSql1) <> "" Then
            ' The box is read again for the command text, so an edit made between the test and
            ' this read is what runs.
            insertLog("Executing sql1")
            cmd.CommandText = uiText(txtSql1)
            Try

                ' Reset then Start times from zero for this statement alone.
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql1. " & Err.Description)
                End If
            End Try
            ' The watch is stopped after the Try, so a failing statement still gets a time logged,
            ' covering the attempt until the exception.
            oStopWatch.Stop()
            insertLog("sql1 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        ' Statements 2 to 8 repeat the sql1 pattern. Each has its own Try, so one failure doesn't
        ' stop the next, and an empty box is skipped with no log line.
        If uiText(txtSql2) <> "" Then
            insertLog("Executing sql2")
            cmd.CommandText = uiText(txtSql2)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql2. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql2 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        If uiText(txtSql3) <> "" Then
            insertLog("Executing sql3")
            cmd.CommandText = uiText(txtSql3)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql3. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql3 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        If uiText(txtSql4) <> "" Then
            insertLog("Executing sql4")
            cmd.CommandText = uiText(txtSql4)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql4. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql4 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        If uiText(txtSql5) <> "" Then
            insertLog("Executing sql5")
            cmd.CommandText = uiText(txtSql5)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql5. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql5 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        If uiText(txtSql6) <> "" Then
            insertLog("Executing sql6")
            cmd.CommandText = uiText(txtSql6)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql6. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql6 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        If uiText(txtSql7) <> "" Then
            insertLog("Executing sql7")
            cmd.CommandText = uiText(txtSql7)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql7. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql7 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If

        If uiText(txtSql8) <> "" Then
            insertLog("Executing sql8")
            cmd.CommandText = uiText(txtSql8)
            Try
                oStopWatch.Reset()
                oStopWatch.Start()
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If Err.Number > 0 Then
                    insertLog("Error executing sql8. " & Err.Description)
                End If
            End Try
            oStopWatch.Stop()
            insertLog("sql8 time elapsed " & oStopWatch.ElapsedMilliseconds.ToString & "ms")
        End If




        ' Close is also reached when Open failed; there is then nothing open to close.
        con.Close()


        'Check if we are done
        Me.Invoke(New MethodInvoker(Sub()
            ' This check runs on the UI thread, against the total last set by the slider, the
            ' iteration box, loadSettings or Reset. Because lblInfo counts started iterations, the
            ' first thread to finish an iteration once the count reaches the total calls Abort on
            ' all ten threads. That includes threads still inside their last iteration and the
            ' worker waiting on this Invoke.
            If CInt(lblInfo.Text) >= CInt(lblTotal.Text) Then
                Try
                    ' One Try covers all ten calls, so a call that throws skips the ones after it.
                    oT1.Abort()
                    oT2.Abort()
                    oT3.Abort()
                    oT4.Abort()
                    oT5.Abort()
                    oT6.Abort()
                    oT7.Abort()
                    oT8.Abort()
                    oT9.Abort()
                    oT10.Abort()
                Catch ex As Exception

                End Try

                ' The caption goes back to "Start" so the next click begins a new run.
                btnGo.Text = "Start"

                ' Several threads can reach this check. The flag is set before MsgBox because the
                ' modal box pumps messages, so other queued Invoke calls can run this check while
                ' the box is open; they then see the flag and skip the box.
                If bFinished = False Then
                    bFinished = True
                    MsgBox("Finished", MsgBoxStyle.Information, "Execution finished")
                End If


            End If
        End Sub))

    End Sub


    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click


        ' The caption is the run state: "Start" begins a run, anything else stops it.
        If btnGo.Text = "Start" Then
            btnGo.Text = "Stop"
            bFinished = False
            'Start threads
            oT1 = New System.Threading.Thread(AddressOf doSql)
            oT2 = New System.Threading.Thread(AddressOf doSql)
            oT3 = New System.Threading.Thread(AddressOf doSql)
            oT4 = New System.Threading.Thread(AddressOf doSql)
            oT5 = New System.Threading.Thread(AddressOf doSql)
            oT6 = New System.Threading.Thread(AddressOf doSql)
            oT7 = New System.Threading.Thread(AddressOf doSql)
            oT8 = New System.Threading.Thread(AddressOf doSql)
            oT9 = New System.Threading.Thread(AddressOf doSql)
            oT10 = New System.Threading.Thread(AddressOf doSql)


            ' Background threads don't keep the process alive once the forms close.
            oT1.IsBackground = True
            oT2.IsBackground = True
            oT3.IsBackground = True
            oT4.IsBackground = True
            oT5.IsBackground = True
            oT6.IsBackground = True
            oT7.IsBackground = True
            oT8.IsBackground = True
            oT9.IsBackground = True
            oT10.IsBackground = True

            ' Only the counter is reset here. lblTotal keeps the value last computed by the
            ' slider, the iteration box or loadSettings.
            lblInfo.Text = 0
            ' Starts the first trkThreads.Value threads: with the slider at 4, oT1 to oT4 run and
            ' oT5 to oT10 stay Unstarted.
            If trkThreads.Value >= 1 Then oT1.Start()
            If trkThreads.Value >= 2 Then oT2.Start()
            If trkThreads.Value >= 3 Then oT3.Start()
            If trkThreads.Value >= 4 Then oT4.Start()
            If trkThreads.Value >= 5 Then oT5.Start()
            If trkThreads.Value >= 6 Then oT6.Start()
            If trkThreads.Value >= 7 Then oT7.Start()
            If trkThreads.Value >= 8 Then oT8.Start()
            If trkThreads.Value >= 9 Then oT9.Start()
            If trkThreads.Value >= 10 Then oT10.Start()


        Else

            ' Stop leaves lblInfo as it is, so the count stays visible until the next Start or
            ' Reset.
            Try
                oT1.Abort()
                oT2.Abort()
                oT3.Abort()
                oT4.Abort()
                oT5.Abort()
                oT6.Abort()
                oT7.Abort()
                oT8.Abort()
                oT9.Abort()
                oT10.Abort()
            Catch ex As Exception

            End Try

            btnGo.Text = "Start"


        End If


    End Sub

    ''' <summary>
    ''' Called only from trkThreads_Scroll during a run. Each thread k with k no greater than
    ''' iNumThreads is started or resumed, and every other one is suspended. Running 5 with the
    ''' slider moved to 3 suspends oT4 and oT5; moving it to 6 then resumes them and starts oT6. A
    ''' thread that has finished its loop matches none of the tests and is left as it is.
    ''' </summary>
    Private Sub fixRunningThreads()
        If iNumThreads >= 1 Then
            ' Only a thread that was never started is started. A started one, running, suspended
            ' or finished, is resumed if it is suspended.
            If threadIsUnstarted(oT1.ThreadState) = True Then
                oT1.Start()
            ElseIf threadIsSuspended(oT1.ThreadState) = True Then
                oT1.Resume()
            End If
        Else
            ' Suspend is called only for the exact states threadIsRunning accepts.
            If threadIsRunning(oT1.ThreadState) = True Then
                oT1.Suspend()
            End If
        End If

        If iNumThreads >= 2 Then
            If threadIsUnstarted(oT2.ThreadState) = True Then
                oT2.Start()
            ElseIf threadIsSuspended(oT2.ThreadState) = True Then
                oT2.Resume()
            End If
        Else
            If threadIsRunning(oT2.ThreadState) = True Then
                oT2.Suspend()
            End If
        End If

        If iNumThreads >= 3 Then
            If threadIsUnstarted(oT3.ThreadState) = True Then
                oT3.Start()
            ElseIf threadIsSuspended(oT3.ThreadState) = True Then
                oT3.Resume()
            End If
        Else
            If threadIsRunning(oT3.ThreadState) = True Then
                oT3.Suspend()
            End If
        End If

        If iNumThreads >= 4 Then
            If threadIsUnstarted(oT4.ThreadState) = True Then
                oT4.Start()
            ElseIf threadIsSuspended(oT4.ThreadState) = True Then
                oT4.Resume()
            End If
        Else
            If threadIsRunning(oT4.ThreadState) = True Then
                oT4.Suspend()
            End If
        End If


        If iNumThreads >= 5 Then
            If threadIsUnstarted(oT5.ThreadState) = True Then
                oT5.Start()
            ElseIf threadIsSuspended(oT5.ThreadState) = True Then
                oT5.Resume()
            End If
        Else
            If threadIsRunning(oT5.ThreadState) = True Then
                oT5.Suspend()
            End If
        End If

        If iNumThreads >= 6 Then
            If threadIsUnstarted(oT6.ThreadState) = True Then
                oT6.Start()
            ElseIf threadIsSuspended(oT6.ThreadState) = True Then
                oT6.Resume()
            End If
        Else
            If threadIsRunning(oT6.ThreadState) = True Then
                oT6.Suspend()
            End If
        End If

        If iNumThreads >= 7 Then
            If threadIsUnstarted(oT7.ThreadState) = True Then
                oT7.Start()
            ElseIf threadIsSuspended(oT7.ThreadState) = True Then
                oT7.Resume()
            End If
        Else
            If threadIsRunning(oT7.ThreadState) = True Then
                oT7.Suspend()
            End If
        End If

        If iNumThreads >= 8 Then
            If threadIsUnstarted(oT8.ThreadState) = True Then
                oT8.Start()
            ElseIf threadIsSuspended(oT8.ThreadState) = True Then
                oT8.Resume()
            End If
        Else
            If threadIsRunning(oT8.ThreadState) = True Then
                oT8.Suspend()
            End If
        End If

        If iNumThreads >= 9 Then
            If threadIsUnstarted(oT9.ThreadState) = True Then
                oT9.Start()
            ElseIf threadIsSuspended(oT9.ThreadState) = True Then
                oT9.Resume()
            End If
        Else
            If threadIsRunning(oT9.ThreadState) = True Then
                oT9.Suspend()
            End If
        End If
    
        If iNumThreads >= 10 Then
            If threadIsUnstarted(oT10.ThreadState) = True Then
                oT10.Start()
            ElseIf threadIsSuspended(oT10.ThreadState) = True Then
                oT10.Resume()
            End If
        Else
            If threadIsRunning(oT10.ThreadState) = True Then
                oT10.Suspend()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Tests exact values, not flags: only Background (4), Background|WaitSleepJoin (36) and
    ''' Background|Suspended (68) match. A thread both asleep and suspended (100), one with
    ''' SuspendRequested, and a stopped one give False.
    ''' </summary>
    Private Function threadIsRunning(ByVal oThreadState As System.Threading.ThreadState) As Boolean
        Dim bRes As Boolean = False

        bRes = bRes Or oThreadState = System.Threading.ThreadState.Background
        bRes = bRes Or oThreadState = (System.Threading.ThreadState.Background Or System.Threading.ThreadState.WaitSleepJoin)
        bRes = bRes Or oThreadState = (System.Threading.ThreadState.Background Or System.Threading.ThreadState.Suspended)

        If bRes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True for a thread that was never started, whatever other flags are set.
    ''' </summary>
    Private Function threadIsUnstarted(ByVal oThreadState As System.Threading.ThreadState) As Boolean
        Return (oThreadState And System.Threading.ThreadState.Unstarted) <> 0
    End Function

    ''' <summary>
    ''' Matches both suspended and suspend-requested states, whatever other flags are set, such as
    ''' Background or WaitSleepJoin for a thread suspended while it sleeps.
    ''' </summary>
    Private Function threadIsSuspended(ByVal oThreadState As System.Threading.ThreadState) As Boolean

        If (oThreadState And (System.Threading.ThreadState.Suspended Or System.Threading.ThreadState.SuspendRequested)) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' With the total at 0, the finish check in runIteration ends a run after its first iteration,
    ''' until the total is recomputed.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        lblTotal.Text = "0"
        lblInfo.Text = "0"
    End Sub

    ''' <summary>
    ''' Application.Exit closes the forms, and the background workers end with the process.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'Exit application
        Application.Exit()
    End Sub


    Private Sub trkThreads_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkThreads.Scroll

        ' The count is kept in iNumThreads for the total and for fixRunningThreads.
        iNumThreads = trkThreads.Value
        lblThreads.Text = iNumThreads
        ' Keeps the total equal to threads × iterations; Val makes an empty box 0.
        lblTotal.Text = iNumThreads * Val(txtItterations.Text)

        ' When idle, the new value takes effect at the next Start, which reads the slider.
        If btnGo.Text = "Stop" Then
            'Make sure the running thread is correct (according to the number of threads)
            fixRunningThreads()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and blocks it until the open and the query finish or time out, showing
    ''' a wait cursor meanwhile.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        'Test the db connection
        Dim sResult As String = ""
        Dim oCmd As SqlCommand
        Dim dbConnection As SqlConnection

        Cursor = Cursors.WaitCursor

        dbConnection = New SqlConnection(txtConStr.Text)

        Try
            dbConnection.Open()

            ' ExecuteNonQuery runs the catalog query and discards the rows. Success shows that the
            ' login can open the database and read its table list.
            oCmd = New SqlCommand("SELECT * FROM information_schema.tables")
            oCmd.Connection = dbConnection
            oCmd.ExecuteNonQuery()
        Catch ex As Exception
            sResult = Err.Description
        Finally
            ' Finally closes the connection even when Open failed.
            dbConnection.Close()
        End Try


        ' An empty result means no exception was caught.
        If sResult = "" Then
            sResult = "Test ok."

        End If

        Cursor = Cursors.Default

        MsgBox(sResult, , "Test result")


    End Sub

    Private Sub txtItterations_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItterations.TextChanged
        ' An empty box gives a total of 0, and so does other text, through Val.
        If txtItterations.Text = "" Then
            lblTotal.Text = 0
        Else
            ' 4 threads with "25" give 100. This also fires when loadSettings fills the box, by
            ' which point iNumThreads holds the loaded count.
            lblTotal.Text = iNumThreads * Val(txtItterations.Text)
        End If

    End Sub

    ''' <summary>
    ''' GetValue gives Nothing for a missing name, so ToString throws, and the Catch returns False.
    ''' Any present value, even an empty string, returns True.
    ''' </summary>
    Private Function regValueExists(ByVal sKey As String) As Boolean
        Dim rk As RegistryKey
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest")
        rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest", _
                                                                       RegistryKeyPermissionCheck.ReadWriteSubTree, _
                                                                       RegistryRights.FullControl)

        Try
            rk.GetValue(sKey).ToString()

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Sub loadSettings()
        Dim rk As RegistryKey
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest")
        rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest", _
                                                                       RegistryKeyPermissionCheck.ReadWriteSubTree, _
                                                                       RegistryRights.FullControl)
        ' A missing value comes back as Nothing and leaves its box empty; the defaults at the end
        ' fill the connection string and sql1.
        txtConStr.Text = rk.GetValue("ConnectionString")


        txtSql1.Text = rk.GetValue("SqlStr1")
        txtSql2.Text = rk.GetValue("SqlStr2")
        txtSql3.Text = rk.GetValue("SqlStr3")
        txtSql4.Text = rk.GetValue("SqlStr4")
        txtSql5.Text = rk.GetValue("SqlStr5")
        txtSql6.Text = rk.GetValue("SqlStr6")
        txtSql7.Text = rk.GetValue("SqlStr7")
        txtSql8.Text = rk.GetValue("SqlStr8")

        If regValueExists("threads") = True Then
            ' saveSettings stores the slider value as an integer. It must lie within the slider's
            ' range, or setting Value throws ArgumentOutOfRangeException.
            trkThreads.Value = CInt(rk.GetValue("threads"))
        Else
            trkThreads.Value = 1
        End If

        ' iNumThreads is set before the iteration box is filled, so its TextChanged handler
        ' already computes with the loaded thread count.
        iNumThreads = trkThreads.Value
        lblThreads.Text = trkThreads.Value


        If regValueExists("itterations") = True Then
            txtItterations.Text = rk.GetValue("itterations")
        Else
            txtItterations.Text = "100"
        End If

        ' Example: 3 threads with "100" gives 300. Val makes empty or non-numeric iteration text 0.
        lblTotal.Text = iNumThreads * Val(txtItterations.Text)


        If regValueExists("sleep") = True Then
            txtSleep.Text = rk.GetValue("sleep")
        Else
            txtSleep.Text = "1000"
        End If

        If regValueExists("clearcache") = True Then
            ' saveSettings stores a Boolean, which SetValue writes as the string "True" or
            ' "False", and VB converts that back here. A change to Checked raises CheckedChanged,
            ' which saves every setting. Each box above is filled by then, so that save writes
            ' back what was just read, before the defaults below apply.
            chkClearCache.Checked = rk.GetValue("clearcache")
        Else
            chkClearCache.Checked = False
        End If

        If txtConStr.Text = "" Then
            txtConStr.Text = "Data Source=myServerAddress;Initial Catalog=myDataBase;User Id=myUsername;Password=myPassword;"
        End If

        ' A default statement goes into sql1 only when all eight boxes are empty, so a saved set
        ' with at least one statement is kept as is.
        If txtSql1.Text = "" And txtSql2.Text = "" And txtSql3.Text = "" And txtSql4.Text = "" And txtSql5.Text = "" And txtSql6.Text = "" And txtSql7.Text = "" And txtSql8.Text = "" Then
            txtSql1.Text = "SELECT * FROM tblProducts"
        End If

    End Sub

    Private Sub saveSettings()
        Dim rk As RegistryKey
        ' The handle from CreateSubKey is closed at once, and a writable handle is then opened for
        ' the writes.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest").Close()
        rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest", _
                                                                       RegistryKeyPermissionCheck.ReadWriteSubTree, _
                                                                       RegistryRights.FullControl)

        ' Every setting is written on each save, whichever field triggered it, so the registry
        ' always mirrors the whole form.
        rk.SetValue("ConnectionString", txtConStr.Text)


        rk.SetValue("SqlStr1", txtSql1.Text)
        rk.SetValue("SqlStr2", txtSql2.Text)
        rk.SetValue("SqlStr3", txtSql3.Text)
        rk.SetValue("SqlStr4", txtSql4.Text)
        rk.SetValue("SqlStr5", txtSql5.Text)
        rk.SetValue("SqlStr6", txtSql6.Text)
        rk.SetValue("SqlStr7", txtSql7.Text)
        rk.SetValue("SqlStr8", txtSql8.Text)

        ' The thread count is saved as an integer and clearcache as a Boolean, the forms
        ' loadSettings reads back.
        rk.SetValue("threads", trkThreads.Value)
        rk.SetValue("itterations", txtItterations.Text)
        rk.SetValue("sleep", txtSleep.Text)
        rk.SetValue("clearcache", chkClearCache.Checked)
        rk.Close()

    End Sub

    ''' <summary>
    ''' Saving happens on Leave rather than on each keystroke or Scroll, so a slider change is
    ''' stored once the slider loses focus.
    ''' </summary>
    Private Sub settings_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConStr.Leave, txtSql8.Leave, txtSql7.Leave, txtSql6.Leave, txtSql5.Leave, _
        txtSql4.Leave, txtSql3.Leave, txtSql2.Leave, txtSql1.Leave, txtSleep.Leave, txtItterations.Leave, trkThreads.Leave, chkClearCache.CheckedChanged
        saveSettings()
    End Sub

    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        logWindow.Show()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        About.Show()
    End Sub
End Class
