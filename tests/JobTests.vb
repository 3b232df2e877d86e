Imports System.IO
Imports System.Net
Imports System.Reflection
Imports WindowsApplication1
Imports Program = WindowsApplication1.My.MyProject
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the board stand-in on a folder of two threads, and points the proxy at it as README's
' start command does with http_proxy.
Public Class StandIn
    Implements IDisposable

    ''' <summary>
    ''' A new folder under the temp path for each fixture; each subfolder is one thread, holding the
    ''' images and, beside each, a .txt with its post text, the layout BoardStandIn serves.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
    Public ReadOnly Board As String
    Private ReadOnly server As Process

    Public Sub New()

        ' Four posts, two a thread, each of its own size and colour, so tests can tell them apart
        ' by size and no two share a hash; the ampersand in "Red & bold" is HTML-encoded by the
        ' server and decoded by Form1, which the test at 388 checks.
        post("1", "a.jpg", 300, 200, "Red & bold", Imaging.ImageFormat.Jpeg)
        post("1", "b.png", 200, 300, "Blue", Imaging.ImageFormat.Png)
        post("2", "c.gif", 100, 100, "Green", Imaging.ImageFormat.Gif)
        post("2", "d.jpg", 120, 80, "Yellow", Imaging.ImageFormat.Jpeg)

        ' Binding port 0 lets the system pick a free port; the listener is stopped at once so the
        ' server process can take that port.
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()

        Board = "http://127.0.0.1:" & port & "/"
        ' Starts BoardStandIn.exe from the test output folder under mono, passing the folder and
        ' port as its two arguments in the order Main reads them.
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BoardStandIn.exe") & """ """ & Folder & """ " & port) With {.UseShellExecute = False})
        ' WebClients that set no proxy of their own go through this default, so every request,
        ' including the post to the fixed transload address, reaches the server, which answers any
        ' host name on its port.
        WebRequest.DefaultWebProxy = New WebProxy(Board)

        ' Waits for the server by trying the board page up to 50 times, 200 ms apart, about 10
        ' seconds in all; if it never answers, the constructor still returns and the tests fail
        ' later.
        For i As Integer = 1 To 50
            Try
                Call New WebClient().DownloadString(Board)
                Exit For
            Catch ex As WebException
                Threading.Thread.Sleep(200)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' The colour comes from the size, as (w Mod 256, h Mod 256, 50): a.jpg at 300 by 200 gets (44,
    ''' 200, 50), b.png at 200 by 300 gets (200, 44, 50).
    ''' </summary>
    Private Sub post(ByVal thread As String, ByVal name As String, ByVal w As Integer, ByVal h As Integer, ByVal text As String, ByVal frmt As Imaging.ImageFormat)
        Directory.CreateDirectory(Path.Combine(Folder, thread))
        Dim bmp As New Bitmap(w, h)
        Graphics.FromImage(bmp).Clear(Color.FromArgb(w Mod 256, h Mod 256, 50))
        bmp.Save(Path.Combine(Folder, thread, name), frmt)
        File.WriteAllText(Path.Combine(Folder, thread, Path.ChangeExtension(name, "txt")), text)
    End Sub

    ''' <summary>
    ''' As a class fixture this runs once, after every test of JobTests has finished.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub

End Class

' Each job run through the program's own default instances of Form1 and frmZoom.
Public Class JobTests
    Implements IClassFixture(Of StandIn)

    Private ReadOnly stand As StandIn
    ''' <summary>
    ''' xUnit builds a new JobTests for each test, so each test saves into a folder of its own; the
    ''' trailing separator matches the form of Form1_Load's default.
    ''' </summary>
    Private ReadOnly saveDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString) & Path.DirectorySeparatorChar

    Public Sub New(ByVal stand As StandIn)
        Me.stand = stand
    End Sub

    ''' <summary>
    ''' Lets waiting window messages, such as timer ticks, run on this thread until done is true or
    ''' 20 seconds pass; it returns either way, so a timeout shows up in the assertion after it.
    ''' </summary>
    Private Shared Sub pump(ByVal done As Func(Of Boolean))
        Dim stopAt As Date = Now.AddSeconds(20)
        Do Until done() OrElse Now > stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Calls a protected On method, such as OnClick, by reflection, so the control raises its event
    ''' and the program's handlers run as they would for a user's action.
    ''' </summary>
    Private Shared Sub raise(ByVal target As Control, ByVal name As String, ByVal e As EventArgs)
        target.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    ' A new Form1 with the stand-in's board loaded by Start: a.jpg, b.png of thread 1, c.gif, d.jpg of 2.
    Private Function load() As Form1
        ' Setting My.Forms instances to Nothing disposes them, so the read below makes a new Form1
        ' with an empty queue, panel and counts.
        Program.Forms.frmZoom = Nothing
        Program.Forms.Form1 = Nothing
        Dim main As Form1 = Program.Forms.Form1
        ' A new empty temp file, so no hash recorded by another test filters images out.
        main.hashfile = Path.GetTempFileName
        ' Shown before the text boxes are set, since Form1_Load would otherwise overwrite TextBox2
        ' with its default folder.
        main.Show()
        main.TextBox1.Text = stand.Board
        main.TextBox2.Text = saveDir
        main.Button1.PerformClick()
        ' Button1_Click queues all four images at once and Timer1 moves one a tick onto the panel;
        ' Label11 is written before each tick's download, so it reads 4 only at the tick after the
        ' fourth image is added.
        pump(Function() main.aryImageURLs.Count = 0 AndAlso main.Label11.Text = "4")
        Return main
    End Function

    Private Function open(ByVal main As Form1, ByVal i As Integer) As frmZoom
        ' Clicks the PictureBox inside the i-th panel, so thumb_Click fills the default frmZoom,
        ' which is returned.
        raise(main.FlowLayoutPanel1.Controls(i).Controls(0), "OnClick", EventArgs.Empty)
        Return Program.Forms.frmZoom
    End Function

    ''' <summary>
    ''' Tag fields: 0 the id, 1 the image address, 2 the thread address, 3 the post text.
    ''' </summary>
    Private Shared Function field(ByVal item As Control, ByVal i As Integer) As String
        Return item.Tag.ToString.Split("|")(i)
    End Function

    <Fact>
    Public Sub StartOpensForm1()
        ' Runs the startup step that creates the main form, then checks that it is the default
        ' Form1 instance.
        Dim app As Object = Program.Application
        app.GetType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Assert.Same(Program.Forms.Form1, app.GetType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(app))
    End Sub

    <Fact>
    Public Sub StartQueuesEachImagePostOfTheBoard()
        Dim main As Form1 = load()
        ' Threads and files are both served in name order, so item 0 is a.jpg of thread 1, kept at
        ' its full 300 by 200.
        Assert.Equal(4, main.FlowLayoutPanel1.Controls.Count)
        Dim item As Control = main.FlowLayoutPanel1.Controls(0)
        Assert.Equal(stand.Board & "src/1/a.jpg", field(item, 1))
        Assert.Equal(stand.Board & "res/1", field(item, 2))
        Assert.Equal("Red & bold", field(item, 3))
        Assert.Equal(item.Tag, item.Controls(0).Tag)
        Assert.Equal(New Size(300, 200), CType(item.Controls(0), PictureBox).Image.Size)
        Assert.Equal("4", main.Label11.Text)
    End Sub

    <Fact>
    Public Sub StartLeavesOutQueuedImagesKnownHashesAndDeniedThreads()
        Dim main As Form1 = load()
        ' A second Start finds every image already on the panel through isQueued, so nothing is
        ' queued.
        main.Button1.PerformClick()
        Assert.Empty(main.aryImageURLs)

        File.WriteAllText(main.hashfile, main.md5image(CType(main.FlowLayoutPanel1.Controls(0).Controls(0), PictureBox).Image) & ",")
        main.aryThreadsDenied.Add(stand.Board & "res/2")
        ' With the panel cleared, only thread 2 is kept out, so a.jpg and b.png are queued (2);
        ' a.jpg is then dropped at download since its hash is known, leaving b.png alone.
        main.FlowLayoutPanel1.Controls.Clear()
        main.Button1.PerformClick()
        Assert.Equal(2, main.aryImageURLs.Count)
        pump(Function() main.aryImageURLs.Count = 0)
        Assert.Equal(1, main.FlowLayoutPanel1.Controls.Count)
        Assert.EndsWith("b.png", field(main.FlowLayoutPanel1.Controls(0), 1))
    End Sub

    <Fact>
    Public Sub ThumbnailOpensZoomWithItsImageAndPostText()
        Dim main As Form1 = load()
        Dim thumb As PictureBox = main.FlowLayoutPanel1.Controls(1).Controls(0)
        Dim zoom As frmZoom = open(main, 1)
        Assert.True(zoom.Visible)
        Assert.Equal(field(thumb, 0), zoom.imgId)
        Assert.Same(thumb.Image, zoom.PictureBox1.Image)
        Assert.Equal(thumb.Tag, zoom.PictureBox1.Tag)
        Assert.Equal("Blue", zoom.Label3.Text)
        Assert.Equal(PictureBoxSizeMode.Zoom, zoom.PictureBox1.SizeMode)
        Assert.Equal(DockStyle.Fill, zoom.PictureBox1.Dock)

        ' clicking the text shows it in a box of its own
        Dim shown As String = Nothing
        ' The test expects the box to hold the call in raise until it closes: the timer, ticking
        ' meanwhile, notes the title and closes the box, and shown stays Nothing otherwise.
        Dim closer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                        If f.Text = "/b/rowser - Quote" Then shown = f.Text : f.Close()
                                    Next
                                End Sub
        raise(zoom.Label3, "OnClick", EventArgs.Empty)
        closer.Stop()
        Assert.Equal("/b/rowser - Quote", shown)
    End Sub

    <Fact>
    Public Sub SaveWritesTheImageRecordsItsHashAndGoesOn()
        Dim main As Form1 = load()
        Dim zoom As frmZoom = open(main, 0)
        Dim hash As String = main.md5image(zoom.PictureBox1.Image)
        ' Button1 saves; the test expects the file at full size, the hash recorded, the item gone
        ' from the panel and the window moved on to b.png.
        zoom.Button1.PerformClick()

        Dim saved As String = Directory.GetFiles(saveDir).Single
        Assert.EndsWith(".jpg", saved)
        Assert.Equal(New Size(300, 200), Image.FromFile(saved).Size)
        Assert.Contains(hash & ",", File.ReadAllText(main.hashfile))
        Assert.Equal(3, main.FlowLayoutPanel1.Controls.Count)
        Assert.Equal("Blue", zoom.Label3.Text)
    End Sub

    <Fact>
    Public Sub SaveTakesTheFormatFromTheAddress()
        Dim main As Form1 = load()
        Dim zoom As frmZoom = open(main, 1)
        ' The first click saves b.png and moves to c.gif, the second saves that; names aren't
        ' known, so extension and real encoding are paired and sorted.
        zoom.Button1.PerformClick()
        zoom.Button1.PerformClick()

        Dim formats = Directory.GetFiles(saveDir).Select(Function(f) Path.GetExtension(f) & " " & New ImageFormatConverter().ConvertToString(Image.FromFile(f).RawFormat)).OrderBy(Function(s) s)
        Assert.Equal({".gif Gif", ".png Png"}, formats)
    End Sub

    <Fact>
    Public Sub DenyRecordsTheHashCountsItAndShowsTheNext()
        Dim main As Form1 = load()
        Dim zoom As frmZoom = open(main, 0)
        Dim hash As String = main.md5image(zoom.PictureBox1.Image)
        zoom.Button2.PerformClick()

        ' The hash file was empty, so the one denied hash is its whole content.
        Assert.Equal(hash & ",", File.ReadAllText(main.hashfile))
        Assert.Equal(1, main.denied)
        Assert.Equal(3, main.FlowLayoutPanel1.Controls.Count)
        Assert.Equal(field(main.FlowLayoutPanel1.Controls(0), 0), zoom.imgId)
        Assert.Equal("Blue", zoom.Label3.Text)
        Assert.True(zoom.Visible)
    End Sub

    <Fact>
    Public Sub DenyAtTheLastItemClosesTheWindow()
        Dim main As Form1 = load()
        Dim zoom As frmZoom = open(main, 3)
        ' Item 3 is the last, so there is no next image and the window is expected to close.
        zoom.Button2.PerformClick()
        Assert.Equal(3, main.FlowLayoutPanel1.Controls.Count)
        Assert.True(zoom.IsDisposed)
    End Sub

    <Fact>
    Public Sub DenyAllDropsTheThreadAndKeepsTheOthers()
        Dim main As Form1 = load()
        ' No pump runs after this, so Timer1 doesn't download these two entries, which have empty
        ' post texts; one belongs to each thread.
        main.aryImageURLs.Add(stand.Board & "src/1/e.jpg|" & stand.Board & "res/1|")
        main.aryImageURLs.Add(stand.Board & "src/2/f.jpg|" & stand.Board & "res/2|")
        Dim zoom As frmZoom = open(main, 0)
        zoom.Button11.PerformClick()

        Assert.Equal({"Green", "Yellow"}, main.FlowLayoutPanel1.Controls.Cast(Of Control).Select(Function(c) field(c, 3)))
        Assert.Equal({stand.Board & "res/1"}, main.aryThreadsDenied)
        Assert.Equal({stand.Board & "src/2/f.jpg|" & stand.Board & "res/2|"}, main.aryImageURLs)
        Assert.Equal(2, main.denied)
        ' Two panel images of thread 1 are denied; "h1,h2," splits into 3 parts, so 3 minus 1
        ' counts 2 hashes.
        Assert.Equal(2, File.ReadAllText(main.hashfile).Split(",").Length - 1)
        Assert.True(zoom.IsDisposed)
    End Sub

    <Fact>
    Public Sub PreviousAndNextStepThroughTheQueueAndStopAtItsEnds()
        Dim main As Form1 = load()
        Dim zoom As frmZoom = open(main, 0)
        ' Previous at item 0 stays on it, as Next at item 3 stays on Yellow below.
        zoom.Button7.PerformClick()
        Assert.Equal("Red & bold", zoom.Label3.Text)
        zoom.Button8.PerformClick()
        Assert.Equal("Blue", zoom.Label3.Text)
        Assert.Equal(field(main.FlowLayoutPanel1.Controls(1), 0), zoom.imgId)
        zoom.Button7.PerformClick()
        Assert.Equal("Red & bold", zoom.Label3.Text)

        zoom = open(main, 3)
        zoom.Button8.PerformClick()
        Assert.Equal("Yellow", zoom.Label3.Text)
    End Sub

    <Fact>
    Public Sub CopyImagePutsTheImageOnTheClipboard()
        Dim zoom As frmZoom = open(load(), 0)
        ' Text goes on first, so an image found afterwards came from Button3.
        Clipboard.SetText("text")
        zoom.Button3.PerformClick()
        ' Mono's clipboard tells that it holds an image but gives none back to the same program
        Assert.True(Clipboard.ContainsImage)
    End Sub

    <Fact>
    Public Sub CopyThreadAndCopyImgUrlPutTheAddressesOnTheClipboard()
        Dim zoom As frmZoom = open(load(), 2)
        zoom.Button6.PerformClick()
        Assert.Equal(stand.Board & "res/2", Clipboard.GetText)
        zoom.Button9.PerformClick()
        Assert.Equal(stand.Board & "src/2/c.gif", Clipboard.GetText)
    End Sub

    <Fact>
    Public Sub CopyImageShackUrlCopiesTheLinkToTheTransloadedCopy()
        Dim zoom As frmZoom = open(load(), 0)
        zoom.Button10.PerformClick()
        Assert.StartsWith(stand.Board & "copy/", Clipboard.GetText)
        ' The link must serve the same bytes as a.jpg on disk, not a re-encoded copy.
        Assert.Equal(File.ReadAllBytes(Path.Combine(stand.Folder, "1", "a.jpg")), New WebClient().DownloadData(Clipboard.GetText))

        ' an image gone from the board can't be fetched
        Dim image As String = Path.Combine(stand.Folder, "1", "a.jpg")
        ' Renamed, a.jpg gets a 404 from the server; Finally puts it back because later tests
        ' share the folder.
        File.Move(image, image & ".gone")
        Try
            zoom.Button10.PerformClick()
        Finally
            File.Move(image & ".gone", image)
        End Try
        Assert.Equal("Imageshack Failed, try again in a couple seconds.", Clipboard.GetText)
        Assert.False(zoom.ProgressBar1.Visible)
    End Sub

    <Fact>
    Public Sub RotateTurnsTheImage()
        Dim zoom As frmZoom = open(load(), 0)
        zoom.Button5.PerformClick()
        ' One press turns 300 by 200 into 200 by 300, a quarter turn.
        Assert.Equal(New Size(200, 300), zoom.PictureBox1.Image.Size)
    End Sub

    <Fact>
    Public Sub FullSizeZoomsAndPansThenFitWindowReturns()
        Dim zoom As frmZoom = open(load(), 0)
        zoom.Button4.PerformClick()
        Assert.Equal(New Size(300, 200), zoom.PictureBox1.Size)
        Assert.True(zoom.TrackBar1.Visible)

        zoom.TrackBar1.Value = 4
        ' The slider multiplies the image size: 4 times 300 by 200 is 1200 by 800.
        Assert.Equal(New Size(1200, 800), zoom.PictureBox1.Size)

        raise(zoom.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        raise(zoom.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 50, 60, 0))
        ' A left drag from (100, 100) to (50, 60) moves by (-50, -40); AutoScrollPosition is
        ' negative when scrolled, so the view has scrolled 50 right and 40 down.
        Assert.Equal(New Point(-50, -40), zoom.Panel1.AutoScrollPosition)

        ' the next image comes at its own size, and the slider multiplies that
        zoom.Button8.PerformClick()
        Assert.Equal(New Size(200, 300), zoom.PictureBox1.Size)
        zoom.TrackBar1.Value = 2
        Assert.Equal(New Size(400, 600), zoom.PictureBox1.Size)

        raise(zoom.PictureBox1, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(PictureBoxSizeMode.Zoom, zoom.PictureBox1.SizeMode)
        Assert.Equal("Full Size", zoom.Button4.Text)
        Assert.False(zoom.TrackBar1.Visible)

        ' full size again, after moving on in fit mode
        zoom.Button7.PerformClick()
        ' Back at a.jpg in fit mode, Full Size must use a.jpg's own 300 by 200, not the last
        ' zoomed size.
        zoom.Button4.PerformClick()
        Assert.Equal(New Size(300, 200), zoom.PictureBox1.Size)
    End Sub

    <Fact>
    Public Sub StatsMirrorTheQueueLength()
        Dim main As Form1 = load()
        Dim zoom As frmZoom = open(main, 0)
        zoom.Button2.PerformClick()
        ' The zoom window's count updates separately, so the test waits for it to read 3 after the
        ' deny.
        pump(Function() zoom.Label2.Text = "3")
        Assert.Equal("3", main.Label11.Text)
        Assert.Equal("3", zoom.Label2.Text)
    End Sub

End Class
