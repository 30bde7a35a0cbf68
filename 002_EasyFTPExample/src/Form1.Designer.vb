Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtInit As System.Windows.Forms.TextBox
    Friend WithEvents txtInitLocal As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPPort As System.Windows.Forms.TextBox
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents cmdDisconnect As System.Windows.Forms.Button
    Friend WithEvents chkPassive As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransfer As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optASCII As System.Windows.Forms.RadioButton
    Friend WithEvents optBinary As System.Windows.Forms.RadioButton
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents lstLocal As System.Windows.Forms.ListView
    Friend WithEvents lstRemote As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents FileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents FileSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents Modified As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdCreateDir As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveDir As System.Windows.Forms.Button
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdPut As System.Windows.Forms.Button
    Friend WithEvents cmdGet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lstLocal = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.lstRemote = New System.Windows.Forms.ListView
        Me.FileName = New System.Windows.Forms.ColumnHeader
        Me.FileSize = New System.Windows.Forms.ColumnHeader
        Me.Modified = New System.Windows.Forms.ColumnHeader
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdDisconnect = New System.Windows.Forms.Button
        Me.cmdConnect = New System.Windows.Forms.Button
        Me.txtFTPPort = New System.Windows.Forms.TextBox
        Me.txtInitLocal = New System.Windows.Forms.TextBox
        Me.txtInit = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtHost = New System.Windows.Forms.TextBox
        Me.chkPassive = New System.Windows.Forms.CheckBox
        Me.chkTransfer = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optBinary = New System.Windows.Forms.RadioButton
        Me.optASCII = New System.Windows.Forms.RadioButton
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCreateDir = New System.Windows.Forms.Button
        Me.cmdRemoveDir = New System.Windows.Forms.Button
        Me.cmdRename = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdPut = New System.Windows.Forms.Button
        Me.cmdGet = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstLocal
        '
        Me.lstLocal.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstLocal.Location = New System.Drawing.Point(264, 8)
        Me.lstLocal.Name = "lstLocal"
        Me.lstLocal.Size = New System.Drawing.Size(264, 408)
        Me.lstLocal.TabIndex = 0
        Me.lstLocal.UseCompatibleStateImageBehavior = False
        Me.lstLocal.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Size"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Modified"
        '
        'lstRemote
        '
        Me.lstRemote.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FileName, Me.FileSize, Me.Modified})
        Me.lstRemote.Location = New System.Drawing.Point(536, 8)
        Me.lstRemote.MultiSelect = False
        Me.lstRemote.Name = "lstRemote"
        Me.lstRemote.Size = New System.Drawing.Size(248, 408)
        Me.lstRemote.TabIndex = 1
        Me.lstRemote.Tag = ""
        Me.lstRemote.UseCompatibleStateImageBehavior = False
        Me.lstRemote.View = System.Windows.Forms.View.Details
        '
        'FileName
        '
        Me.FileName.Text = "Filename"
        '
        'FileSize
        '
        Me.FileSize.Text = "Size"
        '
        'Modified
        '
        Me.Modified.Text = "Modified"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmdDisconnect)
        Me.Panel1.Controls.Add(Me.cmdConnect)
        Me.Panel1.Controls.Add(Me.txtFTPPort)
        Me.Panel1.Controls.Add(Me.txtInitLocal)
        Me.Panel1.Controls.Add(Me.txtInit)
        Me.Panel1.Controls.Add(Me.txtPassword)
        Me.Panel1.Controls.Add(Me.txtUserName)
        Me.Panel1.Controls.Add(Me.txtHost)
        Me.Panel1.Location = New System.Drawing.Point(8, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(248, 207)
        Me.Panel1.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Password"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Init Remote Folder"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Init Local Folder"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Username"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(184, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Port"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Host"
        '
        'cmdDisconnect
        '
        Me.cmdDisconnect.Location = New System.Drawing.Point(120, 172)
        Me.cmdDisconnect.Name = "cmdDisconnect"
        Me.cmdDisconnect.Size = New System.Drawing.Size(104, 24)
        Me.cmdDisconnect.TabIndex = 7
        Me.cmdDisconnect.Text = "Disconnect"
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(8, 172)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(104, 24)
        Me.cmdConnect.TabIndex = 6
        Me.cmdConnect.Text = "Connect"
        '
        'txtFTPPort
        '
        Me.txtFTPPort.Location = New System.Drawing.Point(184, 27)
        Me.txtFTPPort.Name = "txtFTPPort"
        Me.txtFTPPort.Size = New System.Drawing.Size(56, 20)
        Me.txtFTPPort.TabIndex = 5
        Me.txtFTPPort.Text = "21"
        '
        'txtInitLocal
        '
        Me.txtInitLocal.Location = New System.Drawing.Point(104, 138)
        Me.txtInitLocal.Name = "txtInitLocal"
        Me.txtInitLocal.Size = New System.Drawing.Size(136, 20)
        Me.txtInitLocal.TabIndex = 4
        Me.txtInitLocal.Text = "C:\"
        '
        'txtInit
        '
        Me.txtInit.Location = New System.Drawing.Point(104, 112)
        Me.txtInit.Name = "txtInit"
        Me.txtInit.Size = New System.Drawing.Size(136, 20)
        Me.txtInit.TabIndex = 3
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(80, 86)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtPassword.TabIndex = 2
        Me.txtPassword.Text = "YOUR_PASSWORD"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(80, 60)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(160, 20)
        Me.txtUserName.TabIndex = 1
        Me.txtUserName.Text = "demouser"
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(4, 27)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(152, 20)
        Me.txtHost.TabIndex = 0
        Me.txtHost.Text = "ftp.example"
        '
        'chkPassive
        '
        Me.chkPassive.Location = New System.Drawing.Point(8, 227)
        Me.chkPassive.Name = "chkPassive"
        Me.chkPassive.Size = New System.Drawing.Size(240, 24)
        Me.chkPassive.TabIndex = 3
        Me.chkPassive.Text = "Use Passive Transfers"
        '
        'chkTransfer
        '
        Me.chkTransfer.Checked = True
        Me.chkTransfer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTransfer.Location = New System.Drawing.Point(8, 259)
        Me.chkTransfer.Name = "chkTransfer"
        Me.chkTransfer.Size = New System.Drawing.Size(232, 24)
        Me.chkTransfer.TabIndex = 4
        Me.chkTransfer.Text = "Show Dialog during upload and download"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optBinary)
        Me.GroupBox1.Controls.Add(Me.optASCII)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 291)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 80)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Transfer Type"
        '
        'optBinary
        '
        Me.optBinary.Checked = True
        Me.optBinary.Location = New System.Drawing.Point(40, 56)
        Me.optBinary.Name = "optBinary"
        Me.optBinary.Size = New System.Drawing.Size(160, 16)
        Me.optBinary.TabIndex = 1
        Me.optBinary.TabStop = True
        Me.optBinary.Text = "Binary"
        '
        'optASCII
        '
        Me.optASCII.Location = New System.Drawing.Point(40, 24)
        Me.optASCII.Name = "optASCII"
        Me.optASCII.Size = New System.Drawing.Size(168, 16)
        Me.optASCII.TabIndex = 0
        Me.optASCII.Text = "ASCII"
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(264, 456)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(520, 88)
        Me.txtMessage.TabIndex = 6
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(680, 424)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 24)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(136, 379)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(120, 24)
        Me.cmdRefresh.TabIndex = 8
        Me.cmdRefresh.Text = "Refresh Both"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Black
        '
        'cmdCreateDir
        '
        Me.cmdCreateDir.Location = New System.Drawing.Point(136, 411)
        Me.cmdCreateDir.Name = "cmdCreateDir"
        Me.cmdCreateDir.Size = New System.Drawing.Size(120, 23)
        Me.cmdCreateDir.TabIndex = 9
        Me.cmdCreateDir.Text = "Create Remote Dir"
        '
        'cmdRemoveDir
        '
        Me.cmdRemoveDir.Location = New System.Drawing.Point(136, 443)
        Me.cmdRemoveDir.Name = "cmdRemoveDir"
        Me.cmdRemoveDir.Size = New System.Drawing.Size(120, 23)
        Me.cmdRemoveDir.TabIndex = 10
        Me.cmdRemoveDir.Text = "Remove Remote Dir"
        '
        'cmdRename
        '
        Me.cmdRename.Location = New System.Drawing.Point(136, 475)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(120, 23)
        Me.cmdRename.TabIndex = 11
        Me.cmdRename.Text = "Rename Remote File"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(8, 443)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(120, 24)
        Me.cmdDelete.TabIndex = 12
        Me.cmdDelete.Text = "Delete Remote File"
        '
        'cmdPut
        '
        Me.cmdPut.Location = New System.Drawing.Point(8, 411)
        Me.cmdPut.Name = "cmdPut"
        Me.cmdPut.Size = New System.Drawing.Size(120, 24)
        Me.cmdPut.TabIndex = 13
        Me.cmdPut.Text = "Upload File"
        '
        'cmdGet
        '
        Me.cmdGet.Location = New System.Drawing.Point(8, 379)
        Me.cmdGet.Name = "cmdGet"
        Me.cmdGet.Size = New System.Drawing.Size(120, 24)
        Me.cmdGet.TabIndex = 14
        Me.cmdGet.Text = "Download File"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.RosyBrown
        Me.Label7.Location = New System.Drawing.Point(264, 428)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(408, 16)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Double Click a file to upload  or download"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 547)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdGet)
        Me.Controls.Add(Me.cmdPut)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdRename)
        Me.Controls.Add(Me.cmdRemoveDir)
        Me.Controls.Add(Me.cmdCreateDir)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkTransfer)
        Me.Controls.Add(Me.chkPassive)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lstRemote)
        Me.Controls.Add(Me.lstLocal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Easy FTP DLL - vb.NET Example"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
