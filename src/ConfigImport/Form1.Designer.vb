<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.cmdBrowseSource = New System.Windows.Forms.Button()
        Me.txtDestination = New System.Windows.Forms.TextBox()
        Me.cmdBrowseDestination = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.checkRemove = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Existing PC-DNC plus Configuration Path:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Target ValnoNia DNC Path:"
        '
        'txtSource
        '
        Me.txtSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSource.Location = New System.Drawing.Point(37, 30)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(301, 26)
        Me.txtSource.TabIndex = 2
        Me.txtSource.Text = "C:\ZENDERIA\PC-DNC plus Server"
        '
        'cmdBrowseSource
        '
        Me.cmdBrowseSource.Location = New System.Drawing.Point(345, 30)
        Me.cmdBrowseSource.Name = "cmdBrowseSource"
        Me.cmdBrowseSource.Size = New System.Drawing.Size(121, 26)
        Me.cmdBrowseSource.TabIndex = 3
        Me.cmdBrowseSource.Text = "Browse"
        Me.cmdBrowseSource.UseVisualStyleBackColor = True
        '
        'txtDestination
        '
        Me.txtDestination.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestination.Location = New System.Drawing.Point(37, 82)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(301, 26)
        Me.txtDestination.TabIndex = 4
        Me.txtDestination.Text = "C:\Program Files (x86)\ZENDERIA\ValnoNia DNC Server\SHARED\CONFIGURATIONS"
        '
        'cmdBrowseDestination
        '
        Me.cmdBrowseDestination.Location = New System.Drawing.Point(345, 82)
        Me.cmdBrowseDestination.Name = "cmdBrowseDestination"
        Me.cmdBrowseDestination.Size = New System.Drawing.Size(121, 26)
        Me.cmdBrowseDestination.TabIndex = 5
        Me.cmdBrowseDestination.Text = "Browse"
        Me.cmdBrowseDestination.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(301, 169)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(142, 68)
        Me.cmdStart.TabIndex = 6
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'checkRemove
        '
        Me.checkRemove.AutoSize = True
        Me.checkRemove.Checked = True
        Me.checkRemove.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkRemove.Location = New System.Drawing.Point(37, 128)
        Me.checkRemove.Name = "checkRemove"
        Me.checkRemove.Size = New System.Drawing.Size(275, 17)
        Me.checkRemove.TabIndex = 7
        Me.checkRemove.Text = "Remove any existing ValnoNia DNC configurations"
        Me.checkRemove.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 261)
        Me.Controls.Add(Me.checkRemove)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.cmdBrowseDestination)
        Me.Controls.Add(Me.txtDestination)
        Me.Controls.Add(Me.cmdBrowseSource)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.Text = "Import PC-DNC plus Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSource As TextBox
    Friend WithEvents cmdBrowseSource As Button
    Friend WithEvents txtDestination As TextBox
    Friend WithEvents cmdBrowseDestination As Button
    Friend WithEvents cmdStart As Button
    Friend WithEvents checkRemove As CheckBox
End Class
