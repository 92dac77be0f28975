<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblExe2RunAfter = New System.Windows.Forms.Label()
        Me.lblCommandLine4Upd = New System.Windows.Forms.Label()
        Me.lblUpdateEXE = New System.Windows.Forms.Label()
        Me.lblDebugMode = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblProcessesRunning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label1.Size = New System.Drawing.Size(523, 49)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "עידכון תוכנה"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAppName
        '
        Me.lblAppName.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAppName.ForeColor = System.Drawing.Color.Teal
        Me.lblAppName.Location = New System.Drawing.Point(12, 71)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblAppName.Size = New System.Drawing.Size(523, 49)
        Me.lblAppName.TabIndex = 1
        Me.lblAppName.Text = "שם האפליקציה"
        Me.lblAppName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label3.Size = New System.Drawing.Size(523, 121)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "נא המתן בסבלנות לגמר ביצוע העידכון." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "לאחר תום התהליך התוכנה תופעל מחדש אוטומטית"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExe2RunAfter
        '
        Me.lblExe2RunAfter.AutoSize = True
        Me.lblExe2RunAfter.Location = New System.Drawing.Point(9, 288)
        Me.lblExe2RunAfter.Name = "lblExe2RunAfter"
        Me.lblExe2RunAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExe2RunAfter.Size = New System.Drawing.Size(72, 13)
        Me.lblExe2RunAfter.TabIndex = 3
        Me.lblExe2RunAfter.Text = "exe2RunAfter"
        Me.lblExe2RunAfter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCommandLine4Upd
        '
        Me.lblCommandLine4Upd.AutoSize = True
        Me.lblCommandLine4Upd.Location = New System.Drawing.Point(9, 273)
        Me.lblCommandLine4Upd.Name = "lblCommandLine4Upd"
        Me.lblCommandLine4Upd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCommandLine4Upd.Size = New System.Drawing.Size(117, 13)
        Me.lblCommandLine4Upd.TabIndex = 4
        Me.lblCommandLine4Upd.Text = "command line 4 update"
        Me.lblCommandLine4Upd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUpdateEXE
        '
        Me.lblUpdateEXE.AutoSize = True
        Me.lblUpdateEXE.Location = New System.Drawing.Point(9, 258)
        Me.lblUpdateEXE.Name = "lblUpdateEXE"
        Me.lblUpdateEXE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUpdateEXE.Size = New System.Drawing.Size(61, 13)
        Me.lblUpdateEXE.TabIndex = 5
        Me.lblUpdateEXE.Text = "updateEXE"
        Me.lblUpdateEXE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDebugMode
        '
        Me.lblDebugMode.AutoSize = True
        Me.lblDebugMode.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDebugMode.ForeColor = System.Drawing.Color.Red
        Me.lblDebugMode.Location = New System.Drawing.Point(412, 258)
        Me.lblDebugMode.Name = "lblDebugMode"
        Me.lblDebugMode.Size = New System.Drawing.Size(123, 22)
        Me.lblDebugMode.TabIndex = 6
        Me.lblDebugMode.Text = "DebugMode"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblProcessesRunning
        '
        Me.lblProcessesRunning.Location = New System.Drawing.Point(458, 288)
        Me.lblProcessesRunning.Name = "lblProcessesRunning"
        Me.lblProcessesRunning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProcessesRunning.Size = New System.Drawing.Size(72, 13)
        Me.lblProcessesRunning.TabIndex = 7
        Me.lblProcessesRunning.Text = "0"
        Me.lblProcessesRunning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(547, 307)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblProcessesRunning)
        Me.Controls.Add(Me.lblDebugMode)
        Me.Controls.Add(Me.lblUpdateEXE)
        Me.Controls.Add(Me.lblCommandLine4Upd)
        Me.Controls.Add(Me.lblExe2RunAfter)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblAppName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblExe2RunAfter As System.Windows.Forms.Label
    Friend WithEvents lblCommandLine4Upd As System.Windows.Forms.Label
    Friend WithEvents lblUpdateEXE As System.Windows.Forms.Label
    Friend WithEvents lblDebugMode As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblProcessesRunning As System.Windows.Forms.Label

End Class
