Partial Class frmMain
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents FtpServer1 As AxSolriVel.AxFtpServer
	Friend WithEvents listSessions As System.Windows.Forms.ListView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.listSessions = New System.Windows.Forms.ListView()
        Me.FtpServer1 = New AxSolriVel.AxFtpServer()
        CType(Me.FtpServer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'listSessions
        '
        Me.listSessions.Location = New System.Drawing.Point(46, 14)
        Me.listSessions.Name = "listSessions"
        Me.listSessions.Size = New System.Drawing.Size(259, 226)
        Me.listSessions.TabIndex = 17
        Me.listSessions.UseCompatibleStateImageBehavior = False
        '
        'FtpServer1
        '
        Me.FtpServer1.Enabled = True
        Me.FtpServer1.Location = New System.Drawing.Point(27, 273)
        Me.FtpServer1.Name = "FtpServer1"
        Me.FtpServer1.OcxState = CType(resources.GetObject("FtpServer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FtpServer1.Size = New System.Drawing.Size(28, 28)
        Me.FtpServer1.TabIndex = 18
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(384, 308)
        Me.Controls.Add(Me.FtpServer1)
        Me.Controls.Add(Me.listSessions)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ValnoNia DNC Server"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.FtpServer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
