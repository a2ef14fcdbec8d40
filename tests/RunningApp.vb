Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' dbLoadGenerator started as its users start it, through My.MyApplication's Main, on a UI thread
''' of its own. The test reaches the forms on that thread through Ui.
''' </summary>
Friend Class RunningApp
    Implements IDisposable

    Public Const ConnectionString As String = "Data Source=127.0.0.1;Initial Catalog=loadtest;User Id=loadtest;Password=loadtest;"

    Public ReadOnly Form As main
    Private ReadOnly uiThread As Thread

    ''' <param name="keepSettings">False starts from the defaults: the stored settings (never the registration) are removed first.</param>
    Sub New(Optional ByVal keepSettings As Boolean = False)
        If Not keepSettings Then
            Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest")
                For Each name As String In {"ConnectionString", "SqlStr1", "SqlStr2", "SqlStr3", "SqlStr4", "SqlStr5", "SqlStr6", "SqlStr7", "SqlStr8", "threads", "itterations", "sleep", "clearcache"}
                    rk.DeleteValue(name, False)
                Next
            End Using
        End If
        uiThread = New Thread(Sub() Global.dbLoadGenerator.My.MyApplication.Main(New String() {}))
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        Form = WaitFor(Function() Application.OpenForms.OfType(Of main)().FirstOrDefault(Function(f) f.IsHandleCreated))
        ' The form's Load has run once it has logged its start
        WaitFor(Function() LogLines().Length > 0)
    End Sub

    Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Sub Ui(ByVal a As Action)
        Form.Invoke(a)
    End Sub

    ''' <summary>
    ''' Clicks without waiting, as a click may open a modal box.
    ''' </summary>
    Sub Click(ByVal button As Button)
        Form.BeginInvoke(New Action(AddressOf button.PerformClick))
    End Sub

    ''' <summary>
    ''' Starts a run of one statement against the SQL Server stand-in, 10 ms apart unless told.
    ''' </summary>
    Sub StartRun(ByVal sql As String, ByVal iterations As Integer, Optional ByVal clearCache As Boolean = False,
                 Optional ByVal sleep As String = "10", Optional ByVal connection As String = ConnectionString)
        Ui(Sub()
               Form.txtConStr.Text = connection
               Form.txtSql1.Text = sql
               Form.txtItterations.Text = iterations.ToString
               Form.txtSleep.Text = sleep
               Form.chkClearCache.Checked = clearCache
           End Sub)
        Click(Form.btnGo)
    End Sub

    ''' <summary>
    ''' Moves nothing, but raises the track bar's Scroll as a user's move does.
    ''' </summary>
    Sub ScrollThreads()
        Ui(Sub() GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.trkThreads, {EventArgs.Empty}))
    End Sub

    Function LogLines() As String()
        Return Ui(Function() Global.dbLoadGenerator.My.MyProject.Forms.logWindow.lstLog.Items.Cast(Of String)().ToArray())
    End Function

    ''' <summary>
    ''' Waits for the open message box, closes it and gives "caption: text".
    ''' </summary>
    Function CloseMessageBox(Optional ByVal seconds As Integer = 20) As String
        Dim box As Form = WaitFor(Function() Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")), seconds)
        Return Ui(Function()
                      Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                      box.Close()
                      Return box.Text & ": " & text
                  End Function)
    End Function

    Shared Function WaitFor(Of T)(ByVal f As Func(Of T), Optional ByVal seconds As Integer = 20) As T
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            Dim value As T = f()
            If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            If Now > until Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>
    ''' Runs a statement on the server beside the program and gives its row count.
    ''' </summary>
    Shared Function Server(ByVal sql As String) As Integer
        Using con As New SqlConnection(ConnectionString)
            con.Open()
            Return New SqlCommand(sql, con).ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' True once the program has ended.
    ''' </summary>
    Function Ended(ByVal seconds As Integer) As Boolean
        Return uiThread.Join(seconds * 1000)
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        If uiThread.IsAlive Then Form.BeginInvoke(New Action(AddressOf Application.Exit))
        uiThread.Join(10000)
    End Sub

End Class
