<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSignOffline
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdSign = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.fileListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.driveListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox()
        Me.dirListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox()
        Me.LstName = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboPath = New System.Windows.Forms.ComboBox()
        Me.Lstsign = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CommonDialog1Open
        '
        Me.CommonDialog1Open.Filter = "PDF Documents,Excel Spreadsheets|*.PDF;*.xlsx;*.xls"
        Me.CommonDialog1Open.Multiselect = True
        '
        'CmdSign
        '
        Me.CmdSign.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSign.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdSign.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSign.Location = New System.Drawing.Point(699, 523)
        Me.CmdSign.Name = "CmdSign"
        Me.CmdSign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSign.Size = New System.Drawing.Size(87, 32)
        Me.CmdSign.TabIndex = 9
        Me.CmdSign.Text = "&Ký file"
        Me.CmdSign.UseVisualStyleBackColor = False
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Location = New System.Drawing.Point(787, 523)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(87, 32)
        Me.CmdExit.TabIndex = 8
        Me.CmdExit.Text = "&Thoát"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'fileListBox1
        '
        Me.fileListBox1.FormattingEnabled = True
        Me.fileListBox1.Location = New System.Drawing.Point(351, 42)
        Me.fileListBox1.MultiColumn = True
        Me.fileListBox1.Name = "fileListBox1"
        Me.fileListBox1.Pattern = "*.PDF;*.xlsx"
        Me.fileListBox1.Size = New System.Drawing.Size(256, 498)
        Me.fileListBox1.TabIndex = 12
        '
        'driveListBox1
        '
        Me.driveListBox1.FormattingEnabled = True
        Me.driveListBox1.Location = New System.Drawing.Point(14, 15)
        Me.driveListBox1.Name = "driveListBox1"
        Me.driveListBox1.Size = New System.Drawing.Size(331, 21)
        Me.driveListBox1.TabIndex = 11
        '
        'dirListBox1
        '
        Me.dirListBox1.FormattingEnabled = True
        Me.dirListBox1.IntegralHeight = False
        Me.dirListBox1.Location = New System.Drawing.Point(14, 42)
        Me.dirListBox1.Name = "dirListBox1"
        Me.dirListBox1.Size = New System.Drawing.Size(331, 500)
        Me.dirListBox1.TabIndex = 10
        '
        'LstName
        '
        Me.LstName.FormattingEnabled = True
        Me.LstName.Location = New System.Drawing.Point(656, 42)
        Me.LstName.Name = "LstName"
        Me.LstName.Size = New System.Drawing.Size(218, 212)
        Me.LstName.TabIndex = 13
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(613, 111)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(37, 30)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = ">>"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(613, 147)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(37, 30)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "<<"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(358, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 16)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Danh sách file"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(654, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Danh sách file chưa ký"
        '
        'CboPath
        '
        Me.CboPath.FormattingEnabled = True
        Me.CboPath.Location = New System.Drawing.Point(574, 521)
        Me.CboPath.Name = "CboPath"
        Me.CboPath.Size = New System.Drawing.Size(101, 21)
        Me.CboPath.TabIndex = 19
        Me.CboPath.Visible = False
        '
        'Lstsign
        '
        Me.Lstsign.FormattingEnabled = True
        Me.Lstsign.Location = New System.Drawing.Point(656, 292)
        Me.Lstsign.Name = "Lstsign"
        Me.Lstsign.Size = New System.Drawing.Size(218, 225)
        Me.Lstsign.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(656, 259)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 16)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Danh sách file đã ký"
        '
        'FrmSignOffline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(886, 567)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Lstsign)
        Me.Controls.Add(Me.CboPath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LstName)
        Me.Controls.Add(Me.fileListBox1)
        Me.Controls.Add(Me.driveListBox1)
        Me.Controls.Add(Me.dirListBox1)
        Me.Controls.Add(Me.CmdSign)
        Me.Controls.Add(Me.CmdExit)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSignOffline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sign"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    Public WithEvents CmdSign As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Private WithEvents fileListBox1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Private WithEvents driveListBox1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Private WithEvents dirListBox1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Friend WithEvents LstName As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboPath As System.Windows.Forms.ComboBox
    Friend WithEvents Lstsign As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
#End Region
End Class
