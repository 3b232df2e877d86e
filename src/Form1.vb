Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Web
Public Class Form1

    ' Hashes of saved and denied images, each followed by a comma; their images are not queued again.
    Public hashfile As String = Path.Combine(Application.StartupPath, "hashfile.txt")

    ' Images that frmZoom removed from the queue.
    Public denied As Integer

    ' Thread addresses that Deny All dropped; Start doesn't read them again.
    Public aryThreadsDenied As New List(Of String)

    ' Images still to download, as "image address|thread address|post text".
    Public aryImageURLs As New List(Of String)

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' frmZoom joins the folder straight to the file name, so it ends with the separator.
        TextBox2.Text = Path.Combine(Application.StartupPath, "saved") & Path.DirectorySeparatorChar

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' reads the board, its threads and their image posts into aryImageURLs

        Cursor = Cursors.WaitCursor

        Try

            Dim wc As New WebClient
            Dim board As New Uri(TextBox1.Text)

            For Each t As Match In Regex.Matches(wc.DownloadString(board), "href=""(res/[^""#]+)")

                Dim thread As New Uri(board, t.Groups(1).Value)

                If aryThreadsDenied.Contains(thread.ToString) Then Continue For

                ' Each image post links its file, then its text follows in a blockquote.
                For Each p As Match In Regex.Matches(wc.DownloadString(thread), "<a href=""([^""]+\.(jpg|png|gif))"".*?<blockquote[^>]*>(.*?)</blockquote>", RegexOptions.Singleline)

                    Dim img As String = New Uri(thread, p.Groups(1).Value).ToString

                    If isQueued(img) = False Then

                        aryImageURLs.Add(img & "|" & thread.ToString & "|" & HttpUtility.HtmlDecode(Regex.Replace(p.Groups(3).Value, "<[^>]*>", "")))

                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Cursor = Cursors.Default

    End Sub

    Private Function isQueued(ByVal img As String) As Boolean

        ' pending in aryImageURLs (field 0) or already on the board (field 1)
        For Each s As String In aryImageURLs
            If s.Split("|")(0) = img Then Return True
        Next

        For Each item As Control In FlowLayoutPanel1.Controls
            If item.Tag.ToString.Split("|")(1) = img Then Return True
        Next

        Return False

    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Label11.Text = FlowLayoutPanel1.Controls.Count
        Label12.Text = "Denied: " & denied

        If aryImageURLs.Count = 0 Then Exit Sub

        ' downloads the first pending image onto the board
        Dim s As String = aryImageURLs(0)
        aryImageURLs.RemoveAt(0)

        Try

            ' A copy as a plain bitmap, since Mono's libgdiplus crashes when Rotate turns a jpeg that
            ' was drawn as decoded.
            Dim newImg As Image = New Bitmap(Image.FromStream(New MemoryStream(New WebClient().DownloadData(s.Split("|")(0)))))

            ' saved and denied images are known by their hash
            If My.Computer.FileSystem.FileExists(hashfile) AndAlso My.Computer.FileSystem.ReadAllText(hashfile).Contains(md5image(newImg) & ",") Then Exit Sub

            Dim thumb As New PictureBox
            thumb.Image = newImg
            thumb.Tag = Guid.NewGuid.ToString.Replace("-", "") & "|" & s
            thumb.SizeMode = PictureBoxSizeMode.Zoom
            thumb.Dock = DockStyle.Fill
            thumb.Cursor = Cursors.Hand
            AddHandler thumb.Click, AddressOf thumb_Click

            Dim item As New Panel
            item.Size = New Size(120, 120)
            item.Tag = thumb.Tag
            item.Controls.Add(thumb)
            FlowLayoutPanel1.Controls.Add(item)

        Catch ex As Exception
            ' a download that fails is dropped
        End Try

    End Sub

    Private Sub thumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' opens the zoom window on the clicked image

        Dim thumb As PictureBox = CType(sender, PictureBox)

        frmZoom.imgId = thumb.Tag.ToString.Split("|")(0)
        frmZoom.PictureBox1.Image = thumb.Image
        frmZoom.PictureBox1.Tag = thumb.Tag
        frmZoom.Label3.Text = thumb.Tag.ToString.Split("|")(3)
        frmZoom.Show()

    End Sub

    Public Function md5image(ByVal img As Image) As String

        ' The png encoding gives the same bytes for the same image each time.
        Dim ms As New MemoryStream
        img.Save(ms, Imaging.ImageFormat.Png)

        Return BitConverter.ToString(MD5.Create.ComputeHash(ms.ToArray)).Replace("-", "")

    End Function

End Class
