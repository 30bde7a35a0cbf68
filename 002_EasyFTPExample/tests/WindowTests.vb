''' <summary>
''' Drives the program's window as a user does, against the component's pyftpdlib fixture: fields
''' are filled in, buttons clicked, and message and input boxes answered from a timer.
''' </summary>
Public Class WindowTests
    Implements IClassFixture(Of FtpServer), IDisposable

    Private ReadOnly server As FtpServer
    ''' <summary>
    ''' The trailing slash matters: tests build local paths as `local &amp; "name"`, and this same
    ''' string goes into txtInitLocal. xUnit builds the class anew for each test, so each test gets
    ''' its own empty folder.
    ''' </summary>
    Private ReadOnly local As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
    ''' <summary>
    ''' Each test gets a new window. The FTP server fixture and its root folder are shared by all
    ''' tests in the class, so remote files from earlier tests stay behind.
    ''' </summary>
    Private ReadOnly f As New Form1
    Private boxTitle As String

    Public Sub New(server As FtpServer)
        Me.server = server
        Directory.CreateDirectory(local)
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ClosingTheWindowEndsWithoutAnError closes the window itself, so closing is skipped when
        ' the form is already disposed.
        If Not f.IsDisposed Then f.Close()
        ' The closed window's connection is finalized here, not in the middle of the next test:
        ' Mono's finalizing of a socket left open can stall the next test's connection.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' The password and passive mode are the only settings a test can vary here. Any other field,
    ''' such as txtInit, must be set before calling this.
    ''' </summary>
    Private Sub Connect(Optional password As String = FtpServer.Password, Optional passive As Boolean = False)
        f.txtHost.Text = "127.0.0.1"
        f.txtFTPPort.Text = server.Port
        f.txtUserName.Text = FtpServer.User
        f.txtPassword.Text = password
        f.txtInitLocal.Text = local
        f.chkPassive.Checked = passive
        f.cmdConnect.PerformClick()
    End Sub

    ''' <summary>
    ''' With no size, the file is left alone and only its path under the server root is returned.
    ''' This serves folders and reading back. With a size, bytes follow `i Mod 251`, which stays
    ''' within 0..250; byte 300, for example, is 49.
    ''' </summary>
    Private Function Remote(name As String, Optional size As Integer = -1) As String
        Dim path As String = IO.Path.Combine(server.Root, name)
        If size >= 0 Then File.WriteAllBytes(path, Enumerable.Range(0, size).Select(Function(i) CByte(i Mod 251)).ToArray())
        Return path
    End Function

    ''' <summary>
    ''' Single makes the test fail when the name is missing or listed twice. Calls that ignore the
    ''' result therefore act as assertions that the row exists.
    ''' </summary>
    Private Function Row(list As ListView, name As String) As ListViewItem
        Return list.Items.Cast(Of ListViewItem)().Single(Function(item) item.Text = name)
    End Function

    ''' <summary>
    ''' Every other item is deselected, so a selection left by an earlier step never carries into
    ''' the next button click.
    ''' </summary>
    Private Sub Choose(list As ListView, name As String)
        For Each item As ListViewItem In list.Items
            item.Selected = item.Text = name
        Next
    End Sub

    ''' <summary>
    ''' Answers the next message or input box: types text into its box, when given, and clicks
    ''' the button; boxTitle keeps the box's title.
    ''' </summary>
    Private Sub Answer(button As String, Optional text As String = Nothing)
        ' The box is modal, so the click that opens it blocks. A UI timer still ticks inside the
        ' box's message loop, which is why Answer must be called before that click.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' The newest open form is taken as the box. While that is still the main window,
                ' the tick returns and polls again 50 ms later.
                Dim box As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                If box Is f Then Return
                timer.Stop()
                boxTitle = box.Text
                For Each c As Control In box.Controls
                    ' A text of Nothing leaves text boxes untouched. An empty string is typed in,
                    ' which is how an empty folder name is tested.
                    If TypeOf c Is TextBox AndAlso text IsNot Nothing Then c.Text = text
                Next
                ' Ampersands are mnemonic markers in button captions, so they are removed before
                ' matching, for example "&OK".
                box.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = button).PerformClick()
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Progress windows are found as the open frmDialog instances, so an empty result means none is
    ''' showing.
    ''' </summary>
    Private Function ProgressWindows() As IEnumerable(Of frmDialog)
        Return Application.OpenForms.OfType(Of frmDialog)()
    End Function

    <Fact>
    Public Sub TheWindowOpensWithItsTitle()
        Assert.True(f.Visible)
        Assert.Equal("Easy FTP DLL - vb.NET Example", f.Text)
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub ConnectLogsConnectedAndListsTheRemoteFolder(passive As Boolean)
        Remote("connect.txt", 1)
        Connect(passive:=passive)
        Assert.Contains("Connected", f.txtMessage.Text)
        Assert.Equal("..", f.lstRemote.Items(0).Text)
        Row(f.lstRemote, "connect.txt")
    End Sub

    <Fact>
    Public Sub ConnectGoesToTheInitRemoteFolder()
        Directory.CreateDirectory(Remote("start"))
        Remote("start/inside.txt", 1)
        ' Connect does not set txtInit, so the start folder is set first. The listing must then
        ' hold exactly "start"'s contents.
        f.txtInit.Text = "start"
        Connect()
        Assert.Equal({"..", "inside.txt"}, f.lstRemote.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToArray())
    End Sub

    <Fact>
    Public Sub RefreshBothListsFoldersAndFilesOfBothSides()
        Connect()
        ' These are created after connecting, so only the Refresh click can make them appear.
        Directory.CreateDirectory(Remote("folder"))
        Remote("file.bin", 1234)
        File.WriteAllText(local & "mine.txt", "mine")
        f.cmdRefresh.PerformClick()
        Assert.Equal("..", f.lstRemote.Items(0).Text)
        Assert.Equal("<DIR>", Row(f.lstRemote, "folder").SubItems(1).Text)
        Assert.Equal("1234", Row(f.lstRemote, "file.bin").SubItems(1).Text)
        Assert.Equal(Date.Today.ToLongDateString(), Row(f.lstRemote, "file.bin").SubItems(2).Text)
        ' The size column shows the byte count, and "mine" is 4 bytes.
        Assert.Equal("4", Row(f.lstLocal, "mine.txt").SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub DownloadShowsProgressAndClosesItOnSuccess()
        Remote("down.bin", 300000)
        File.WriteAllText(local & "here.txt", "")
        Connect()
        ' Getting ".." must not open a progress window.
        Choose(f.lstRemote, "..")
        f.cmdGet.PerformClick()
        Assert.Empty(ProgressWindows())
        Choose(f.lstRemote, "down.bin")
        Dim seen As String = Nothing
        Dim timer As New Timer With {.Interval = 10}
        ' `If(seen, …)` keeps the first label text seen. Later ticks, after the window closes,
        ' therefore cannot overwrite it with Nothing.
        AddHandler timer.Tick, Sub() seen = If(seen, ProgressWindows().FirstOrDefault()?.lblProgress.Text)
        timer.Start()
        f.cmdGet.PerformClick()
        ' The checks below rely on the click returning only after the transfer has finished, with
        ' events processed meanwhile so the timer could tick.
        timer.Stop()
        Assert.StartsWith("Transfering ", seen)
        Assert.Empty(ProgressWindows())
        Assert.Equal(File.ReadAllBytes(Remote("down.bin")), File.ReadAllBytes(local & "down.bin"))
        Row(f.lstLocal, "down.bin")
        Row(f.lstLocal, "here.txt")
    End Sub

    <Fact>
    Public Sub DoubleClickingALocalFileUploadsIt()
        File.WriteAllText(local & "up.txt", "uploaded")
        Directory.CreateDirectory(local & "folder")
        Connect()
        ' Putting a folder must log no error and open no progress window.
        Choose(f.lstLocal, "folder")
        f.cmdPut.PerformClick()
        Assert.DoesNotContain("Error", f.txtMessage.Text)
        Assert.Empty(ProgressWindows())
        Choose(f.lstLocal, "up.txt")
        ' OnDoubleClick is protected, so it is invoked through reflection to raise DoubleClick as
        ' a user's double-click would. DoEvents then handles any messages this left pending.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.lstLocal, {EventArgs.Empty})
        Application.DoEvents()
        Assert.Equal("uploaded", File.ReadAllText(Remote("up.txt")))
        Row(f.lstRemote, "up.txt")
        Assert.Empty(ProgressWindows())
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub CancelStopsARunningDownload(fromProgressWindow As Boolean)
        ' Ten million bytes is large enough that the 100 ms timer fires during the transfer. The
        ' range check below then proves the local file was cut short but not empty.
        Remote("cancel.bin", 10000000)
        Connect()
        Choose(f.lstRemote, "cancel.bin")
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                If fromProgressWindow Then ProgressWindows().Single().cmdCancel.PerformClick() Else f.cmdCancel.PerformClick()
            End Sub
        timer.Start()
        f.cmdGet.PerformClick()
        Assert.InRange(New FileInfo(local & "cancel.bin").Length, 1, 9999999)
        Assert.Empty(ProgressWindows())
        ' After a cancel, the main window's Cancel button is disabled again.
        Assert.False(f.cmdCancel.Enabled)
    End Sub

    <Fact>
    Public Sub CreateRemoteDirMakesTheNamedFolderAndNothingForNoName()
        Connect()
        Answer("OK", "made")
        f.cmdCreateDir.PerformClick()
        Assert.True(Directory.Exists(Remote("made")))
        Row(f.lstRemote, "made")
        ' The second, empty answer must leave the number of server folders unchanged.
        Dim before As Integer = Directory.GetDirectories(server.Root).Length
        Answer("OK", "")
        f.cmdCreateDir.PerformClick()
        Assert.Equal(before, Directory.GetDirectories(server.Root).Length)
    End Sub

    <Fact>
    Public Sub RemoveRemoteDirRemovesAFolderAndRefusesDotDotAndFiles()
        Directory.CreateDirectory(Remote("gone"))
        Remote("stays.txt", 1)
        Connect()
        Choose(f.lstRemote, "gone")
        Answer("OK")
        f.cmdRemoveDir.PerformClick()
        Assert.False(Directory.Exists(Remote("gone")))
        For Each refused As String In {"..", "stays.txt"}
            ' It is reset on each pass, so the title from the previous box cannot satisfy this
            ' pass's check.
            boxTitle = Nothing
            Choose(f.lstRemote, refused)
            Answer("OK")
            f.cmdRemoveDir.PerformClick()
            ' Both ".." and a plain file are refused with a box titled "Sample FTP". The file is
            ' checked to still exist after the loop.
            Assert.Equal("Sample FTP", boxTitle)
        Next
        Assert.True(File.Exists(Remote("stays.txt")))
    End Sub

    <Fact>
    Public Sub RenameRemoteFileGivesTheNewName()
        Remote("before.txt", 1)
        Connect()
        Choose(f.lstRemote, "before.txt")
        Answer("OK", "after.txt")
        f.cmdRename.PerformClick()
        Assert.False(File.Exists(Remote("before.txt")))
        Assert.True(File.Exists(Remote("after.txt")))
        Row(f.lstRemote, "after.txt")
    End Sub

    <Fact>
    Public Sub DeleteRemoteFileDeletesFilesAndRemovesFolders()
        Remote("delete.txt", 1)
        Directory.CreateDirectory(Remote("delete dir"))
        Connect()
        For Each name As String In {"delete.txt", "delete dir"}
            Choose(f.lstRemote, name)
            ' Deleting asks for confirmation, and the same "Yes" answer works for both a file and
            ' a folder.
            Answer("Yes")
            f.cmdDelete.PerformClick()
        Next
        Assert.False(File.Exists(Remote("delete.txt")))
        Assert.False(Directory.Exists(Remote("delete dir")))
    End Sub

    <Fact>
    Public Sub DisconnectIsLogged()
        Connect()
        f.cmdDisconnect.PerformClick()
        ' Log entries begin with the short date, and the newest entry is on the first line.
        Assert.StartsWith(Date.Now.ToString("d"), f.txtMessage.Text)
        Assert.Contains(" - Disconnected", f.txtMessage.Lines(0))
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsLoggedAsAnError()
        Connect("wrong")
        ' 530 is the FTP reply for a failed login.
        Assert.Contains(" - Error : 530 -- ", f.txtMessage.Lines(0))
        Assert.DoesNotContain("Connected", f.txtMessage.Text)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsWithoutAnError()
        Dim thrown As Exception = Nothing
        ' The handler is attached only around Close, so exceptions raised on the UI thread while
        ' the window shuts down are caught, but those raised while connecting are not.
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(sender, e) thrown = e.Exception
        Connect()
        AddHandler Application.ThreadException, handler
        f.Close()
        RemoveHandler Application.ThreadException, handler
        Assert.True(f.IsDisposed)
        Assert.Null(thrown)
    End Sub
End Class
