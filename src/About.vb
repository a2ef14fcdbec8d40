Imports Microsoft.Win32
Imports System.Security.AccessControl
Public Class About
    ''' <summary>
    ''' Holds the registered-to name read from the registry on load; an empty or missing value means
    ''' no licence is recorded.
    ''' </summary>
    Dim sRegTo As String
    Dim sRegKey As String

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Creates the key first if it is missing, so the following OpenSubKey call finds it
        ' instead of returning Nothing.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest")
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest", RegistryKeyPermissionCheck.ReadWriteSubTree, RegistryRights.FullControl)
        ' GetValue returns Nothing when a value is absent, and VB treats Nothing as equal to an
        ' empty string in the check below.
        sRegTo = regKey.GetValue("Registeredto")
        sRegKey = regKey.GetValue("Licencekey")


        ' if not registered then show the registration box
        Dim s As String
        s = "DB Load generator is an application created by Jon Sample."
        s = s & vbCrLf & vbCrLf & "I created this application when i myself needed an easy no-fuzz application to put some load on a sql server."
        s = s & vbCrLf & vbCrLf & "The personal edition can be used freely by home users. The personal edition is limited to 1 thread and 1 sql statement."
        s = s & vbCrLf & vbCrLf & "The professional edition is not limited in any way and can utilize up to 10 simultaneous threads and 8 sql statements."
        s = s & vbCrLf & vbCrLf & "The licence fee for the professional edition is 10 €. This includes a lifetime license including unlimited updates. "
        s = s & vbCrLf & vbCrLf & "If you use this software in a corporation or in any way professionaly then please support the ongoing development by purchasing a licence."

        Label1.Text = s

        ' An empty name shows the registration controls; otherwise they stay hidden and the stored
        ' key is appended for display.
        If sRegTo = "" Then
            sRegTo = "* Unlicenced *"
            lblRegText.Visible = True
            txtRegKey.Visible = True
            btnRegister.Visible = True
        Else
            sRegTo = sRegTo & " - " & sRegKey
            lblRegText.Visible = False
            txtRegKey.Visible = False
            btnRegister.Visible = False
        End If

        Label2.Text = "This copy is registered to : " & sRegTo
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Takes the key text, base64-decodes it as UTF-8, splits it on semicolons, and stores the
    ''' fields in the same registry values that About_Load reads back.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        Dim osecret As Text.UTF8Encoding = New Text.UTF8Encoding
        Dim s As String

        Dim sl() As String

        Dim ex As Exception

        ' Decode the registration key

        ' Step 1: Test that the registration key is correctly built base64 characters.
        Try
            ' Malformed base64 throws here, and the catch turns that into the same message used
            ' for a wrong product field.
            s = osecret.GetString(Convert.FromBase64String(txtRegKey.Text))

        Catch ex
            MsgBox("Invalid registration code")
            Exit Sub
        End Try

        ' step 2: Now test if decode can split and hit the product identifier
        sl = s.Split(";")
        ' OrElse stops the check before sl(2) is read when there are too few fields. For example,
        ' "Ann;2020;dbloadgenerator;K1" gives four fields and passes, while "Ann;2020" stops at
        ' the length test.
        If sl.Length < 4 OrElse Not (sl(2) = "dbloadgenerator") Then
            MsgBox("Invalid registration code")
            Exit Sub
        End If

        ' All good then we're adding the values to the registry
        Registry.CurrentUser.CreateSubKey("SOFTWARE\DBLoadTest")
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\DBLoadTest", RegistryKeyPermissionCheck.ReadWriteSubTree, RegistryRights.FullControl)

        ' Field 0 is the name, field 3 the key and field 1 the licence date; any fields after
        ' index 3 are ignored.
        regKey.SetValue("Registeredto", sl(0))
        regKey.SetValue("Licencekey", sl(3))
        regKey.SetValue("Licencedate", sl(1))

        ' and changing the ui in the about window
        Label2.Text = "This copy is registered to : " & sl(0)
        lblRegText.Visible = False
        txtRegKey.Visible = False
        btnRegister.Visible = False

        ' set some properties in the main window not so elegant both ui and code but ok
        main.trkThreads.Maximum = 10
        ' Lifts the main form's limits right away, so the user does not have to restart. Together
        ' with the thread maximum just above, this matches the 10 threads and 8 statements
        ' described in the about text.
        main.txtSql2.Enabled = True
        main.txtSql3.Enabled = True
        main.txtSql4.Enabled = True
        main.txtSql5.Enabled = True
        main.txtSql6.Enabled = True
        main.txtSql7.Enabled = True
        main.txtSql8.Enabled = True

        MsgBox("Your copy of DB Load Generator is now licenced. All limitations removed.")

    End Sub

    ''' <summary>
    ''' Does the reverse of step 1 in btnRegister_Click: it base64-encodes the UTF-8 bytes of the
    ''' text box and puts the result back in the box. It has no Handles clause, so it runs only if
    ''' it is wired up elsewhere.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim osecret As Text.UTF8Encoding = New Text.UTF8Encoding
        Dim s As String


        s = Convert.ToBase64String(osecret.GetBytes(txtRegKey.Text))
        txtRegKey.Text = s
    End Sub

    ''' <summary>
    ''' Process.Start with a web address opens it in the user's default browser.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' start a browser and go to the homepage
        System.Diagnostics.Process.Start("http://www.loadtool.example")

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' start a browser and go to the purchase page
        System.Diagnostics.Process.Start("http://www.loadtool.example/purchase")

    End Sub

End Class
