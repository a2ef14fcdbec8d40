Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' One test for each job of the program, run as the unlicensed personal edition.
''' </summary>
Public Class JobTests

    <Fact>
    Sub StartShowsDefaultsWithinThePersonalEdition()
        ' RunningApp without keepSettings first deletes the stored settings from the registry, so
        ' every value checked here is the program's own default.
        Using app As New RunningApp()
            Dim f As main = app.Form
            Assert.Equal("dbLoadGenerator v1.0", app.Ui(Function() f.Text))
            Assert.Equal("Data Source=myServerAddress;Initial Catalog=myDataBase;User Id=myUsername;Password=myPassword;", app.Ui(Function() f.txtConStr.Text))
            Assert.Equal("SELECT * FROM tblProducts", app.Ui(Function() f.txtSql1.Text))
            ' The total is threads times iterations: 1 × 100 = 100; the sleep box starts at 1000.
            Assert.Equal({"1", "100", "100", "1000"}, app.Ui(Function() {f.lblThreads.Text, f.txtItterations.Text, f.lblTotal.Text, f.txtSleep.Text}))
            Assert.Contains(app.LogLines(), Function(l) l.EndsWith(" - Application started"))
            ' Unregistered, the thread track bar goes no higher than one.
            Assert.Equal(1, app.Ui(Function() f.trkThreads.Maximum))
            ' Assert.All runs its check on the test thread, so each box is read back through Ui;
            ' every one must be both disabled and empty.
            Assert.All(app.Ui(Function() {f.txtSql2, f.txtSql3, f.txtSql4, f.txtSql5, f.txtSql6, f.txtSql7, f.txtSql8}),
                       Sub(box) Assert.False(app.Ui(Function() box.Enabled OrElse box.Text <> "")))
        End Using
    End Sub

    <Fact>
    Sub TestReportsOkOrTheServersMessage()
        Using app As New RunningApp()
            app.Ui(Sub() app.Form.txtConStr.Text = RunningApp.ConnectionString)
            app.Click(app.Form.btnTest)
            ' CloseMessageBox gives "caption: text", so this is the caption "Test result" and the
            ' text "Test ok.".
            Assert.Equal("Test result: Test ok.", app.CloseMessageBox())

            app.Ui(Sub() app.Form.txtConStr.Text = RunningApp.ConnectionString.Replace("Password=loadtest", "Password=wrong"))
            app.Click(app.Form.btnTest)
            ' A failed login is answered with PostgreSQL's own message text, and the program shows
            ' it after its caption.
            Assert.Matches("^Test result: .*password authentication failed", app.CloseMessageBox())
        End Using
    End Sub

    <Fact>
    Sub StartRunsEveryIterationOnTheServer()
        ' Batches reach PostgreSQL unchanged, so the table is created in PostgreSQL syntax.
        RunningApp.Server("CREATE TABLE IF NOT EXISTS loadruns (n int)")
        RunningApp.Server("DELETE FROM loadruns")
        Using app As New RunningApp()
            Dim f As main = app.Form
            app.StartRun("INSERT INTO loadruns VALUES (1)", 3)
            Assert.Equal("Execution finished: Finished", app.CloseMessageBox())
            ' Three statements ran, the total is 1 thread × 3 iterations, and the button is back
            ' to Start.
            Assert.Equal({"3", "3", "Start"}, app.Ui(Function() {f.lblInfo.Text, f.lblTotal.Text, f.btnGo.Text}))
            Dim log As String() = app.LogLines()
            Assert.Equal(3, log.Count(Function(l) l.EndsWith(" - Executing sql1")))
            ' In Like, "#" wants at least one digit before "ms".
            Assert.Equal(3, log.Count(Function(l) l Like "* - sql1 time elapsed #*ms"))
        End Using
        ' Setting n = n touches every row, so the row count it gives back is the number of inserts
        ' the run made.
        Assert.Equal(3, RunningApp.Server("UPDATE loadruns SET n = n"))

        ' The statement runs off the UI thread, which shows it started while it runs; no pause
        Using app As New RunningApp()
            ' pg_sleep(2) keeps the one statement running for two seconds, with no pause between
            ' iterations.
            app.StartRun("SELECT pg_sleep(2)", 1, sleep:="")
            RunningApp.WaitFor(Function() app.LogLines().Any(Function(l) l.EndsWith(" - Executing sql1")))
            ' LogLines goes through Invoke, so it only answers while the UI thread is free; no
            ' elapsed line yet shows the statement is still running.
            Assert.DoesNotContain(app.LogLines(), Function(l) l.Contains(" - sql1 time elapsed "))
            Assert.Equal("Execution finished: Finished", app.CloseMessageBox())
        End Using
    End Sub

    <Fact>
    Sub AFailingStatementIsLoggedAndTheRunGoesOn()
        Using app As New RunningApp()
            app.StartRun("SELEC 1", 2)
            Assert.Equal("Execution finished: Finished", app.CloseMessageBox())
            ' Each of the two iterations logs PostgreSQL's syntax error by itself, so the run does
            ' not stop at the first failure.
            Assert.Equal(2, app.LogLines().Count(Function(l) l.Contains(" - Error executing sql1. syntax error at or near ""SELEC""")))

            ' So does a server that can't be reached
            app.StartRun("SELECT 1", 1, connection:=RunningApp.ConnectionString.Replace("127.0.0.1", "127.0.0.1,1"))
            Assert.Equal("Execution finished: Finished", app.CloseMessageBox())
            Assert.Contains(app.LogLines(), Function(l) l.Contains(" - Error opening connection. "))
        End Using
    End Sub

    <Fact>
    Sub StopEndsTheRun()
        Using app As New RunningApp()
            Dim f As main = app.Form
            ' A thread that ended its iterations while the total was raised stays ended when the track bar moves
            app.StartRun("SELECT pg_sleep(0.3)", 2)
            ' A count of 1 means the first of the two iterations has finished.
            RunningApp.WaitFor(Function() app.Ui(Function() f.lblInfo.Text = "1"))
            app.Ui(Sub() f.txtItterations.Text = "3")
            ' Both original iterations have finished once two elapsed lines exist.
            RunningApp.WaitFor(Function() app.LogLines().Count(Function(l) l.Contains(" - sql1 time elapsed ")) = 2)
            ' This gives the thread time to end after its second iteration before the track bar
            ' moves.
            Thread.Sleep(300)
            app.ScrollThreads()
            ' The total becomes 1 × 3 = 3, but the count stays at 2 and the run is still going, so
            ' the ended thread does not take up the third iteration.
            Assert.Equal({"2", "3", "Stop"}, app.Ui(Function() {f.lblInfo.Text, f.lblTotal.Text, f.btnGo.Text}))
            ' This stops the run that is left hanging, before the next one starts.
            app.Click(f.btnGo)

            ' With 1000 iterations the run lasts past every check below.
            app.StartRun("SELECT * FROM tblProducts", 1000)
            RunningApp.WaitFor(Function() app.Ui(Function() f.lblInfo.Text <> "0"))
            ' The live threads follow the track bar and the run goes on
            app.ScrollThreads()
            Dim before As Integer = CInt(app.Ui(Function() f.lblInfo.Text))
            ' The count keeps rising after the Scroll, so moving the track bar during a run does
            ' not stall it.
            RunningApp.WaitFor(Function() CInt(app.Ui(Function() f.lblInfo.Text)) > before)
            app.Click(f.btnGo)
            Assert.Equal("Start", app.Ui(Function() f.btnGo.Text))
            Dim done As String = app.Ui(Function() f.lblInfo.Text)
            Thread.Sleep(300)
            ' After Stop the count must not change within 300 ms.
            Assert.Equal(done, app.Ui(Function() f.lblInfo.Text))
        End Using
    End Sub

    <Fact>
    Sub ClearCacheRunsBeforeTheStatements()
        Using app As New RunningApp()
            app.StartRun("SELECT * FROM tblProducts", 1, clearCache:=True)
            Assert.Equal("Execution finished: Finished", app.CloseMessageBox())
            Dim log As String() = app.LogLines()
            Assert.Contains(log, Function(l) l.EndsWith(" - Clearing cache"))
            ' No line containing "Error" means clearing the cache did not fail on this server.
            Assert.DoesNotContain(log, Function(l) l.Contains("Error"))
            Assert.Contains(log, Function(l) l.Contains(" - sql1 time elapsed "))
        End Using
    End Sub

    <Fact>
    Sub TotalFollowsThreadsAndIterations()
        Using app As New RunningApp()
            Dim f As main = app.Form
            app.Ui(Sub() f.txtItterations.Text = "7")
            Assert.Equal("7", app.Ui(Function() f.lblTotal.Text))
            app.Ui(Sub() f.txtItterations.Text = "")
            ' An empty iterations box counts as zero, and a Scroll keeps it that way.
            Assert.Equal("0", app.Ui(Function() f.lblTotal.Text))
            app.ScrollThreads()
            Assert.Equal("0", app.Ui(Function() f.lblTotal.Text))
            app.Ui(Sub() f.txtItterations.Text = "5a")
            ' With "5a" the test expects the total to use the leading 5.
            Assert.Equal("5", app.Ui(Function() f.lblTotal.Text))
            app.Ui(Sub()
                       f.txtItterations.Text = "4"
                       f.lblThreads.Text = ""
                   End Sub)
            app.ScrollThreads()
            ' The Scroll puts the track bar's value back into the blanked label, and the total
            ' becomes 1 × 4 = 4.
            Assert.Equal({"1", "4"}, app.Ui(Function() {f.lblThreads.Text, f.lblTotal.Text}))
        End Using
    End Sub

    <Fact>
    Sub ResetSetsBothCountersToZero()
        Using app As New RunningApp()
            Dim f As main = app.Form
            app.Ui(Sub() f.lblInfo.Text = "12")
            app.Click(f.btnReset)
            ' Reset zeroes the execution count and the total, whatever the count was before.
            Assert.Equal({"0", "0"}, app.Ui(Function() {f.lblInfo.Text, f.lblTotal.Text}))
        End Using
    End Sub

    <Fact>
    Sub SettingsAreKeptForTheNextStart()
        Using app As New RunningApp()
            Dim f As main = app.Form
            app.Ui(Sub()
                       f.txtConStr.Text = RunningApp.ConnectionString
                       f.txtSql1.Text = "SELECT 1"
                       f.txtItterations.Text = "5"
                       f.txtSleep.Text = "20"
                       f.chkClearCache.Checked = True
                   End Sub)
        End Using
        ' Disposing the first app ended the program, so these values come back from what it stored
        ' when it closed.
        Using app As New RunningApp(keepSettings:=True)
            Dim f As main = app.Form
            ' The total is not stored; it is worked out again as 1 × 5.
            Assert.Equal({RunningApp.ConnectionString, "SELECT 1", "5", "20", "5", "True"},
                         app.Ui(Function() {f.txtConStr.Text, f.txtSql1.Text, f.txtItterations.Text, f.txtSleep.Text, f.lblTotal.Text, f.chkClearCache.Checked.ToString}))
            app.Ui(Sub()
                       f.txtItterations.Text = ""
                       f.chkClearCache.Checked = False
                   End Sub)
        End Using
        ' An empty iterations box is kept as well, and the program starts with it
        Using app As New RunningApp(keepSettings:=True)
            ' An empty box also means a total of 0.
            Assert.Equal({"", "0"}, app.Ui(Function() {app.Form.txtItterations.Text, app.Form.lblTotal.Text}))
        End Using
    End Sub

    <Fact>
    Sub ViewLogListsEveryLineWithItsTime()
        Using app As New RunningApp()
            app.Click(app.Form.btnViewLog)
            ' WaitFor gives the first visible log window it finds, and keeps it as an object.
            Dim log As logWindow = RunningApp.WaitFor(Function() app.Ui(Function() Application.OpenForms.OfType(Of logWindow)().FirstOrDefault(Function(w) w.Visible)))
            app.Ui(Sub() log.Close())
            app.Click(app.Form.btnViewLog)
            ' The same object becomes visible again, so closing it only hid it.
            RunningApp.WaitFor(Function() app.Ui(Function() log.Visible))
            Dim line As String = app.Ui(Function() CStr(log.lstLog.Items(0)))
            Assert.EndsWith(" - Application started", line)
            ' The text before " - " must be a date that VB can parse.
            Assert.True(IsDate(line.Substring(0, line.IndexOf(" - "))))
        End Using
    End Sub

    <Fact>
    Sub AboutShowsTheUnlicencedCopyAndCloses()
        Using app As New RunningApp()
            app.Click(app.Form.btnAbout)
            Dim about As About = RunningApp.WaitFor(Function() app.Ui(Function() Application.OpenForms.OfType(Of About)().FirstOrDefault()))
            Assert.Contains("personal edition", app.Ui(Function() about.Label1.Text))
            Assert.Equal("This copy is registered to : * Unlicenced *", app.Ui(Function() about.Label2.Text))
            Assert.True(app.Ui(Function() about.txtRegKey.Visible AndAlso about.btnRegister.Visible))
            app.Ui(Sub() about.Button1.PerformClick())
            ' Button1 closes the About box, so the form is disposed.
            Assert.True(app.Ui(Function() about.IsDisposed))
        End Using
    End Sub

    <Fact>
    Sub RegisterRefusesAnInvalidCode()
        Using app As New RunningApp()
            app.Click(app.Form.btnAbout)
            Dim about As About = RunningApp.WaitFor(Function() app.Ui(Function() Application.OpenForms.OfType(Of About)().FirstOrDefault()))
            ' One code is not Base64, and the other is Base64 that still does not pass the check.
            For Each code As String In {"not base64!", Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("someone;2026-12-15;otherproduct;key"))}
                app.Ui(Sub() about.txtRegKey.Text = code)
                app.Click(about.btnRegister)
                Assert.Equal("dbLoadGenerator: Invalid registration code", app.CloseMessageBox())
            Next
            ' After both refusals the track bar is still capped at one thread.
            Assert.Equal(1, app.Ui(Function() app.Form.trkThreads.Maximum))
        End Using
        ' A refused code leaves no registered name in the registry.
        Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest").GetValue("Registeredto"))
    End Sub

    <Fact>
    Sub ExitEndsTheProgram()
        Using app As New RunningApp()
            app.Click(app.Form.btnExit)
            ' Ended waits up to 10 seconds for the UI thread's Main to return.
            Assert.True(app.Ended(10))
        End Using
    End Sub

End Class
