''' <summary>
''' A Windows Forms front end that drives one landeDex.clsFTP object: the user's host, login, port,
''' mode and transfer type are copied onto it on Connect, and each action then calls it and repaints
''' both lists through cmdRefresh. The remote list is filled from oFTP.Directory, and the local list
''' from the folder path kept in lstLocal.Tag. Events raised by oFTP are written to txtMessage,
''' newest first. When "show transfer" is checked, a frmDialog shows progress during Get or Put and
''' is closed on GetPutSuccess or Cancelled. oFTP is created in Load, so every handler depends on
''' Load having run first.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler cmdConnect.Click, AddressOf cmdConnect_Click
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the oFTP_* handlers below receive its Connected, Disconnected,
    ''' FTPError, FTPEvent, TransferProgress, GetPutSuccess and Cancelled events.
    ''' </summary>
    Private WithEvents oFTP As landeDex.clsFTP
    ''' <summary>
    ''' Exists only while a transfer with progress display runs; it is Nothing at other times.
    ''' </summary>
    Private WithEvents oFrmDialog As frmDialog

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Tag holds the local folder path that file names are appended to, so it must end in a
        ' backslash: "C:\" & "a.txt" gives "C:\a.txt".
        lstLocal.Tag = "C:\"
        oFTP = New landeDex.clsFTP
    End Sub

    Private Sub Form1_UnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        oFTP = Nothing
        oFrmDialog = Nothing
    End Sub

    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        oFTP.HostName = txtHost.Text
        oFTP.UserName = txtUserName.Text
        oFTP.Password = txtPassword.Text
        ' CInt throws if the port box is empty or not numeric, and then none of the later settings
        ' are applied.
        oFTP.set_FTPPort(CInt(txtFTPPort.Text))
        oFTP.PassiveMode = chkPassive.Checked
        If optASCII.Checked Then
            oFTP.TransferType = landeDex.nb_TransferType.nb_ASCII
        Else
            oFTP.TransferType = landeDex.nb_TransferType.nb_Binary
        End If
        ' The local folder is replaced before connecting, so it changes even when the connection
        ' fails.
        lstLocal.Tag = txtInitLocal.Text
        If oFTP.connect() Then
            ' The starting remote directory is set before the refresh, so the first listing shows
            ' that directory.
            If txtInit.Text <> "" Then oFTP.SetCurrDirectory(txtInit.Text)
            cmdRefresh.PerformClick()
        End If
    End Sub

    Private Sub cmdDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisconnect.Click
        oFTP.Disconnect()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click

        Dim oItem As ListViewItem
        Dim lCount As Long

        ' The local list is cleared here and rebuilt by localFillList at the end, even when the
        ' remote listing fails.
        lstLocal.Items.Clear()
        lstRemote.Items.Clear()
        lstRemote.SmallImageList = ImageList1
        ' The ".." row is always added first. Remove, rename, get and delete recognise it by its
        ' text and refuse to act on it.
        oItem = lstRemote.Items.Add("..")
        oItem.ImageIndex = 1


        If oFTP.GetDirectoryListing("*.*") Then
            ' Walks the positions 0 to Count-1 but reads the items at lCount + 1, so the entries
            ' read are items 1 to Count.
            For lCount = 0 To oFTP.Directory.Count() - 1
                oItem = lstRemote.Items.Add(oFTP.Directory.Item(lCount + 1).FileName)
                With oItem
                    ' Directories get image 0 and "<DIR>" in place of a size. Files get image 1, a
                    ' size and a date.
                    If oFTP.Directory.Item(lCount + 1).Directory = True Then
                        .ImageIndex = 0
                        .SubItems.Add(1).Text = "<DIR>"
                    Else
                        .ImageIndex = 1
                        .SubItems.Add(1).Text = oFTP.Directory.Item(lCount + 1).FileSize.ToString
                        .SubItems.Add(2).Text = oFTP.Directory.Item(lCount + 1).LastWriteTime.ToLongDateString

                    End If
                End With
            Next
        End If

        localFillList()

    End Sub
    ''' <summary>
    ''' Lists subfolders first, all with image 0, and then files. Files keep the default image
    ''' index, which is the difference cmdPut uses to tell files from folders.
    ''' </summary>
    Private Sub localFillList()
        Dim oItem As ListViewItem
        Dim oDir As System.IO.DirectoryInfo
        Dim oFile As System.IO.FileInfo
        Dim d As New System.IO.DirectoryInfo(CStr(lstLocal.Tag))
        lstLocal.Items.Clear()

        For Each oDir In d.GetDirectories()
            oItem = lstLocal.Items.Add(oDir.Name)
            oItem.ImageIndex = 0
            oItem.SubItems.Add(1).Text = "<DIR>"
        Next

        For Each oFile In d.GetFiles()
            oItem = lstLocal.Items.Add(oFile.Name)
            oItem.SubItems.Add(1).Text = oFile.Length().ToString
            oItem.SubItems.Add(2).Text = oFile.LastWriteTime.ToLongDateString
        Next
        d = Nothing
    End Sub
    Private Sub addMessage(ByVal strMessage As String)
        ' Prepends, so the newest message is on top, for example "<now> - Connected" above older
        ' lines.
        txtMessage.Text = DateAndTime.Now & " - " & strMessage & vbCrLf & txtMessage.Text
    End Sub

    Private Sub oFTP_Connected() Handles oFTP.Connected
        addMessage("Connected")
    End Sub

    Private Sub oFTP_Disconnected() Handles oFTP.Disconnected
        addMessage("Disconnected")
    End Sub

    Private Sub oFTP_FTPError(ByRef ErrorNumber As Integer, ByRef Description As String) Handles oFTP.FTPError
        addMessage("Error : " & ErrorNumber & " -- " & Description)
    End Sub

    Private Sub oFTP_FTPEvent(ByRef EventNumber As Integer, ByRef Description As String) Handles oFTP.FTPEvent
        addMessage("Event : " & Description)
    End Sub

    Private Sub cmdCreateDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateDir.Click
        Dim strDir As String = InputBox("Enter the new directory name", "Sample FTP")
        ' Len returns 0 when the InputBox is cancelled or left blank, which converts to False and
        ' skips the call.
        If Len(strDir) Then
            If oFTP.CreateDirectory(strDir) Then
                Me.cmdRefresh.PerformClick()
            End If
        End If
    End Sub

    Private Sub cmdRemoveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveDir.Click

        If lstRemote.SelectedItems.Count = 0 OrElse lstRemote.SelectedItems(0) Is Nothing Then Exit Sub
        If lstRemote.SelectedItems(0).Text = ".." Then
            MsgBox("You cannot remove this", MsgBoxStyle.OkOnly, "Sample FTP")
            Exit Sub
        End If


        ' Looks the entry up by name in the listing cached by the last refresh, not on the server.
        If oFTP.Directory.Item(lstRemote.SelectedItems(0).Text).Directory Then

            If MsgBox("Confirm removal of the '" & lstRemote.SelectedItems(0).Text & "' Directory", MsgBoxStyle.OkCancel, "Sample FTP") = MsgBoxResult.Ok Then
                oFTP.RemoveDirectory(lstRemote.SelectedItems(0).Text)
                cmdRefresh.PerformClick()
            End If
        Else
            MsgBox(lstRemote.SelectedItems(0).Text & " is not a directory!", MsgBoxStyle.OkOnly, "Sample FTP")
        End If

    End Sub

    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click

        Dim strDir As String
        If lstRemote.SelectedItems.Count = 0 OrElse lstRemote.SelectedItems(0) Is Nothing Then Exit Sub
        If lstRemote.SelectedItems(0).Text = ".." Then Exit Sub

        ' The current name is the default. An empty reply, as from Cancel, renames nothing.
        strDir = InputBox("Enter the new name ... ", "FTP", lstRemote.SelectedItems(0).Text)
        If strDir <> "" Then
            oFTP.RenameFile(lstRemote.SelectedItems(0).Text, strDir)
            cmdRefresh.PerformClick()
        End If

    End Sub

    Private Sub cmdGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGet.Click

        If lstRemote.SelectedItems.Count = 0 OrElse lstRemote.SelectedItems(0) Is Nothing Then Exit Sub
        If lstRemote.SelectedItems(0).Text = ".." Then Exit Sub
        ' Cancel is enabled only for the length of the transfer call, so it works only while a
        ' transfer is running.
        cmdCancel.Enabled = True
        If oFTP.Directory.Item(lstRemote.SelectedItems(0).Text).Directory = False Then
            If chkTransfer.Checked = True Then
                oFrmDialog = New frmDialog
                oFrmDialog.Show()
                ' The dialog is shown before the transfer starts, so the TransferProgress handler
                ' has a label to write to.
                oFrmDialog.lblProgress.Text = ""
            End If
            ' The arguments are the local full path (folder plus name) and then the remote name.
            ' The local list is refreshed only on success.
            If oFTP.GetFileProgress(lstLocal.Tag & lstRemote.SelectedItems(0).Text, lstRemote.SelectedItems(0).Text) Then
                localFillList()
            End If


        End If
        cmdCancel.Enabled = False
    End Sub

    Private Sub cmdPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPut.Click
        If lstLocal.SelectedItems.Count = 0 Then Exit Sub
        ' Image index 0 marks a folder in the local list, so only files are uploaded.
        If lstLocal.SelectedItems(0).Selected And lstLocal.SelectedItems(0).ImageIndex <> 0 Then
            cmdCancel.Enabled = True
            If chkTransfer.Checked = True Then
                oFrmDialog = New frmDialog
                oFrmDialog.Show()
                oFrmDialog.lblProgress.Text = ""
            End If

            ' The order here is the reverse of Get: the remote name comes first, then the local
            ' full path.
            oFTP.PutFileProgress(lstLocal.SelectedItems(0).Text, lstLocal.Tag & lstLocal.SelectedItems(0).Text)
            cmdCancel.Enabled = False
        End If
        ' Refreshes even when nothing was uploaded because a folder was selected.
        cmdRefresh.PerformClick()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        If lstRemote.SelectedItems.Count = 0 Then Exit Sub
        If lstRemote.SelectedItems(0) Is Nothing Or lstRemote.SelectedItems(0).Text = ".." Then Exit Sub

        If MsgBox("Confirm Delete of " & lstRemote.SelectedItems(0).Text & "?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "FTP") = MsgBoxResult.Yes Then

            ' The choice between deleting a file and removing a directory comes from the cached
            ' listing's Directory flag.
            If oFTP.Directory.Item(lstRemote.SelectedItems(0).Text).Directory = False Then

                oFTP.DeleteFile(lstRemote.SelectedItems(0).Text)
            Else
                oFTP.RemoveDirectory(lstRemote.SelectedItems(0).Text)

            End If
            cmdRefresh.PerformClick()
        End If


    End Sub

    Private Sub oFTP_GetPutSuccess() Handles oFTP.GetPutSuccess

        ' Closes the dialog only if the checkbox is still ticked. The dialog was created only when
        ' it was ticked at the start.
        If chkTransfer.Checked Then
            oFrmDialog.Close()
            oFrmDialog = Nothing
        End If

    End Sub


    Private Sub lstLocal_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLocal.DoubleClick
        ' Run once the list has let go of the mouse, so that a click during the transfer reaches
        ' the Cancel buttons.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.cmdPut.PerformClick))
    End Sub

    Private Sub lstRemote_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRemote.DoubleClick
        ' Run once the list has let go of the mouse, so that a click during the transfer reaches
        ' the Cancel buttons.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.cmdGet.PerformClick))
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        oFTP.CancelTransfer()
    End Sub

    ''' <summary>
    ''' The dialog's cancel goes through the Cancel button, and PerformClick does nothing while that
    ''' button is disabled.
    ''' </summary>
    Private Sub oFrmDialog_Cancelled() Handles oFrmDialog.Cancelled
        Me.cmdCancel.PerformClick()
    End Sub

    Private Sub oFTP_Cancelled() Handles oFTP.Cancelled
        ' Checked for Nothing because a cancel can arrive when no progress dialog was opened.
        If Not oFrmDialog Is Nothing Then
            oFrmDialog.Close()
            oFrmDialog = Nothing
        End If
    End Sub

    Private Sub oFTP_TransferProgress(ByRef lCurrentBytes As Decimal, ByRef lTotalBytes As Decimal) Handles oFTP.TransferProgress
        If chkTransfer.Checked = True Then
            ' Shows the raw byte counts, for example "Transfering 2048 Of 10240".
            oFrmDialog.lblProgress.Text = "Transfering " & lCurrentBytes.ToString & " Of " & lTotalBytes.ToString
        End If
    End Sub
End Class
