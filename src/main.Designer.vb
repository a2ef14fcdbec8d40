<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.btnGo = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtConStr = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkClearCache = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblThreads = New System.Windows.Forms.Label()
        Me.trkThreads = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSleep = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtItterations = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSql1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.txtSql2 = New System.Windows.Forms.TextBox()
        Me.txtSql3 = New System.Windows.Forms.TextBox()
        Me.txtSql4 = New System.Windows.Forms.TextBox()
        Me.txtSql5 = New System.Windows.Forms.TextBox()
        Me.txtSql6 = New System.Windows.Forms.TextBox()
        Me.txtSql7 = New System.Windows.Forms.TextBox()
        Me.txtSql8 = New System.Windows.Forms.TextBox()
        Me.btnViewLog = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.trkThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(398, 356)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(77, 45)
        Me.btnGo.TabIndex = 1
        Me.btnGo.Text = "Start"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(562, 252)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(13, 13)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(373, 252)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Itterations done"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(562, 265)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(13, 13)
        Me.lblTotal.TabIndex = 13
        Me.lblTotal.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(373, 265)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(187, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Total number of itterations to complete"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(398, 305)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(77, 45)
        Me.btnReset.TabIndex = 15
        Me.btnReset.Text = "Reset counters"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Connectionstring"
        '
        'txtConStr
        '
        Me.txtConStr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConStr.Location = New System.Drawing.Point(12, 35)
        Me.txtConStr.Name = "txtConStr"
        Me.txtConStr.Size = New System.Drawing.Size(560, 20)
        Me.txtConStr.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightSlateGray
        Me.GroupBox1.Controls.Add(Me.chkClearCache)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblThreads)
        Me.GroupBox1.Controls.Add(Me.trkThreads)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtSleep)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtItterations)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 243)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(336, 173)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Performance settings"
        '
        'chkClearCache
        '
        Me.chkClearCache.AutoSize = True
        Me.chkClearCache.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearCache.Location = New System.Drawing.Point(54, 148)
        Me.chkClearCache.Name = "chkClearCache"
        Me.chkClearCache.Size = New System.Drawing.Size(217, 17)
        Me.chkClearCache.TabIndex = 27
        Me.chkClearCache.Text = "Clear servercache before every itteration"
        Me.chkClearCache.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Threads"
        '
        'lblThreads
        '
        Me.lblThreads.AutoSize = True
        Me.lblThreads.Location = New System.Drawing.Point(290, 32)
        Me.lblThreads.Name = "lblThreads"
        Me.lblThreads.Size = New System.Drawing.Size(18, 20)
        Me.lblThreads.TabIndex = 25
        Me.lblThreads.Text = "1"
        '
        'trkThreads
        '
        Me.trkThreads.Location = New System.Drawing.Point(69, 28)
        Me.trkThreads.Minimum = 1
        Me.trkThreads.Name = "trkThreads"
        Me.trkThreads.Size = New System.Drawing.Size(220, 45)
        Me.trkThreads.TabIndex = 24
        Me.trkThreads.Value = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(149, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Wait between executions (ms)"
        '
        'txtSleep
        '
        Me.txtSleep.Location = New System.Drawing.Point(189, 103)
        Me.txtSleep.Name = "txtSleep"
        Me.txtSleep.Size = New System.Drawing.Size(100, 26)
        Me.txtSleep.TabIndex = 22
        Me.txtSleep.Text = "1000"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Itterations / thread"
        '
        'txtItterations
        '
        Me.txtItterations.Location = New System.Drawing.Point(189, 77)
        Me.txtItterations.Name = "txtItterations"
        Me.txtItterations.Size = New System.Drawing.Size(100, 26)
        Me.txtItterations.TabIndex = 20
        Me.txtItterations.Text = "100"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "SQL Statements"
        '
        'txtSql1
        '
        Me.txtSql1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql1.Location = New System.Drawing.Point(11, 75)
        Me.txtSql1.Name = "txtSql1"
        Me.txtSql1.Size = New System.Drawing.Size(599, 20)
        Me.txtSql1.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(417, 423)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(204, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "DB Load generator v1.0 (c) John Example"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(481, 356)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(77, 45)
        Me.btnExit.TabIndex = 24
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.Location = New System.Drawing.Point(577, 34)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(39, 21)
        Me.btnTest.TabIndex = 25
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'txtSql2
        '
        Me.txtSql2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql2.Location = New System.Drawing.Point(11, 93)
        Me.txtSql2.Name = "txtSql2"
        Me.txtSql2.Size = New System.Drawing.Size(599, 20)
        Me.txtSql2.TabIndex = 26
        '
        'txtSql3
        '
        Me.txtSql3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql3.Location = New System.Drawing.Point(11, 111)
        Me.txtSql3.Name = "txtSql3"
        Me.txtSql3.Size = New System.Drawing.Size(599, 20)
        Me.txtSql3.TabIndex = 27
        '
        'txtSql4
        '
        Me.txtSql4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql4.Location = New System.Drawing.Point(11, 129)
        Me.txtSql4.Name = "txtSql4"
        Me.txtSql4.Size = New System.Drawing.Size(599, 20)
        Me.txtSql4.TabIndex = 28
        '
        'txtSql5
        '
        Me.txtSql5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql5.Location = New System.Drawing.Point(11, 147)
        Me.txtSql5.Name = "txtSql5"
        Me.txtSql5.Size = New System.Drawing.Size(599, 20)
        Me.txtSql5.TabIndex = 29
        '
        'txtSql6
        '
        Me.txtSql6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql6.Location = New System.Drawing.Point(11, 165)
        Me.txtSql6.Name = "txtSql6"
        Me.txtSql6.Size = New System.Drawing.Size(599, 20)
        Me.txtSql6.TabIndex = 30
        '
        'txtSql7
        '
        Me.txtSql7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql7.Location = New System.Drawing.Point(11, 183)
        Me.txtSql7.Name = "txtSql7"
        Me.txtSql7.Size = New System.Drawing.Size(599, 20)
        Me.txtSql7.TabIndex = 31
        '
        'txtSql8
        '
        Me.txtSql8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql8.Location = New System.Drawing.Point(11, 201)
        Me.txtSql8.Name = "txtSql8"
        Me.txtSql8.Size = New System.Drawing.Size(599, 20)
        Me.txtSql8.TabIndex = 32
        '
        'btnViewLog
        '
        Me.btnViewLog.Location = New System.Drawing.Point(481, 305)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(77, 45)
        Me.btnViewLog.TabIndex = 33
        Me.btnViewLog.Text = "View log"
        Me.btnViewLog.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(558, 8)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(58, 20)
        Me.btnAbout.TabIndex = 34
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSlateGray
        Me.ClientSize = New System.Drawing.Size(622, 440)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnViewLog)
        Me.Controls.Add(Me.txtSql8)
        Me.Controls.Add(Me.txtSql7)
        Me.Controls.Add(Me.txtSql6)
        Me.Controls.Add(Me.txtSql5)
        Me.Controls.Add(Me.txtSql4)
        Me.Controls.Add(Me.txtSql3)
        Me.Controls.Add(Me.txtSql2)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSql1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtConStr)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnGo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "main"
        Me.Text = "dbLoadGenerator v1.0"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.trkThreads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtConStr As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblThreads As System.Windows.Forms.Label
    Friend WithEvents trkThreads As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSleep As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtItterations As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSql1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents txtSql2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSql3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSql4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSql5 As System.Windows.Forms.TextBox
    Friend WithEvents txtSql6 As System.Windows.Forms.TextBox
    Friend WithEvents txtSql7 As System.Windows.Forms.TextBox
    Friend WithEvents txtSql8 As System.Windows.Forms.TextBox
    Friend WithEvents chkClearCache As System.Windows.Forms.CheckBox
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button

End Class
