' Shows one image from Form1's queue (FlowLayoutPanel1) at full window or full size, and lets the
' user save it, remove it, step through the queue, rotate it, copy it or its links, or send it to
' ImageShack. Each queue item's Tag holds pipe-separated fields, and imgId is matched against
' field 0 to find the item being shown. Field 1 is the image URL, field 2 is the URL copied and
' used as the thread, and field 3 is the quote text shown in Label3. Removing an image appends its
' MD5 to Form1.hashfile and increments Form1.denied. Next, Previous and remove all move imgId,
' PictureBox1 and Label3 together, then call setImage to fit the new picture to the current zoom
' mode.
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Web
Partial Public Class frmZoom

    ''' <summary>
    ''' Key of the shown item. Next, Previous and remove reassign it so it follows the displayed
    ''' picture, and every lookup by it scans the whole queue.
    ''' </summary>
    Public imgId As String

    Public Sub New()
        InitializeComponent()
        ' MouseDown is attached here rather than with Handles, so it runs once per event for this
        ' instance.
        AddHandler PictureBox1.MouseDown, AddressOf PictureBox1_MouseDown
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        ' Gives focus back to the scrolling panel, as the other handlers do after they change the
        ' view.
        Panel1.Focus()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '' saves the image

        Try

            ' The file name is appended to this text with no separator, so the folder text needs a
            ' trailing path separator.
            If My.Computer.FileSystem.DirectoryExists(Form1.TextBox2.Text) = False Then

                My.Computer.FileSystem.CreateDirectory(Form1.TextBox2.Text)

            End If

            ' The extension is read from field 1 of the picture's own Tag. For example,
            ' "…/123.png" gives "png". With no dot, LastIndexOf returns -1, the whole string is
            ' kept, and the Case Else branch saves it as jpg.
            Dim s As String = PictureBox1.Tag.ToString.Split("|")(1)
            Dim frmt As System.Drawing.Imaging.ImageFormat


            s = s.Substring(s.LastIndexOf(".") + 1)

            ' Matching is case-sensitive, so "JPG" or "jpeg" fall to Case Else and are saved as
            ' JPEG with a "jpg" extension.
            Select Case s
                Case "jpg"
                    frmt = Imaging.ImageFormat.Jpeg
                Case "gif"
                    frmt = Imaging.ImageFormat.Gif
                Case "png"
                    frmt = Imaging.ImageFormat.Png
                Case Else
                    frmt = Imaging.ImageFormat.Jpeg
                    s = "jpg"
            End Select

            ' if you put a file extension on here you can choose the format
            PictureBox1.Image.Save(Form1.TextBox2.Text & Guid.NewGuid.ToString.Replace("-", "") & "." & s, frmt)

            ' The hash list is a comma-separated text file that is only ever appended to.
            My.Computer.FileSystem.WriteAllText(Form1.hashfile, Form1.md5image(PictureBox1.Image) & ",", True)

            ' Saving then runs the remove path, which appends this image's hash again, counts it
            ' in Form1.denied, and moves on to the next image or closes the form.
            Button2.PerformClick()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)


        End Try


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Remove the image from the board

        Try

            ' The loop bound is computed once, so every branch that disposes a queue item leaves
            ' with Exit For before indices shift.
            For i = 0 To Form1.FlowLayoutPanel1.Controls.Count - 1

                ' Field 0 of a queue item's tag identifies it and is matched against imgId.
                If Form1.FlowLayoutPanel1.Controls(i).Tag.ToString.Split("|")(0) = imgId Then

                    ' The image is taken from the queue item's first child PictureBox and disposed
                    ' after its hash is written.
                    Dim newImg As Image = CType(Form1.FlowLayoutPanel1.Controls(i).Controls(0), PictureBox).Image

                    My.Computer.FileSystem.WriteAllText(Form1.hashfile, Form1.md5image(newImg) & ",", True) 'hash for later image removal
                    newImg.Dispose()
                    Form1.denied += 1


                    ' If a later item exists it takes over the view; if this is the last item, the
                    ' form closes.
                    If i < Form1.FlowLayoutPanel1.Controls.Count - 1 Then

                        ' Item i+1 is read before item i is disposed. Disposing item i removes it
                        ' from Controls, so the next item moves down to index i.
                        imgId = Form1.FlowLayoutPanel1.Controls(i + 1).Tag.ToString.Split("|")(0)
                        PictureBox1.Image = CType(Form1.FlowLayoutPanel1.Controls(i + 1).Controls(0), PictureBox).Image
                        PictureBox1.Tag = CType(Form1.FlowLayoutPanel1.Controls(i + 1).Controls(0), PictureBox).Tag
                        Label3.Text = Form1.FlowLayoutPanel1.Controls(i + 1).Tag.ToString.Split("|")(3)
                        Form1.FlowLayoutPanel1.Controls(i).Dispose()
                        setImage()
                        Me.Focus()
                        Panel1.Focus()
                        Exit For

                    Else

                        Form1.FlowLayoutPanel1.Controls(i).Dispose()
                        Me.Close()
                        Exit For

                    End If

                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' copy the image to the clipboard

        Clipboard.SetImage(PictureBox1.Image)

    End Sub
    ''' <summary>
    ''' The button's text is also the mode flag. "Full Size" means the picture is currently fitted,
    ''' and "Fit Window" means it is at full size.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' zoom

        If Button4.Text = "Full Size" Then

            ' AutoSize with no docking lets the box grow to the image's own size, and
            ' AutoScrollMinSize makes the panel scroll over it.
            PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            PictureBox1.Dock = DockStyle.None
            PictureBox1.Cursor = Cursors.Hand
            PictureBox1.Location = New System.Drawing.Point(0, 0)
            ' Holds the unscaled size that the slider multiplies. For example, 400x300 at value 3
            ' becomes 1200x900. It is stored first, since setting the value resizes the box from it.
            TrackBar1.Tag = PictureBox1.Size
            ' If the slider is already 1, ValueChanged does not fire and the box keeps its
            ' AutoSize size, which matches the stored base size.
            TrackBar1.Value = 1
            TrackBar1.Visible = True
            Panel1.AutoScrollPosition = New Point(0, 0)
            Panel1.AutoScrollMinSize = PictureBox1.Size
            Panel1.Focus()
            Button4.Text = "Fit Window"
            Exit Sub
        End If

        If Button4.Text = "Fit Window" Then

            ' Dock Fill with Zoom scales the image to the panel, so the scroll area is cleared.
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            PictureBox1.Dock = DockStyle.Fill
            PictureBox1.Cursor = Cursors.Default
            TrackBar1.Visible = False

            Panel1.AutoScrollPosition = New Point(0, 0)
            Panel1.AutoScrollMinSize = New Size(0, 0)
            Button4.Text = "Full Size"
            Exit Sub

        End If
    End Sub
    ''' <summary>
    ''' Runs after the shown image changes. Only full-size mode needs work, because a docked Zoom
    ''' box adapts to a new image on its own. Here the box is re-measured for the new image, stored
    ''' as the slider's base size, and the zoom and scroll are reset.
    ''' </summary>
    Private Sub setImage()
        If Button4.Text = "Fit Window" Then

            PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            TrackBar1.Tag = PictureBox1.Size
            TrackBar1.Value = 1
            PictureBox1.Location = New System.Drawing.Point(0, 0)

            Panel1.AutoScrollPosition = New Point(0, 0)
            Panel1.AutoScrollMinSize = PictureBox1.Size

        End If
    End Sub

    Private Sub frmZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Panel1.Focus()
    End Sub

    Private Sub frmZoom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts in fit mode, with both the panel and the picture filling the form.
        Panel1.Dock = DockStyle.Fill
        PictureBox1.Dock = DockStyle.Fill

    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick

        Button4.PerformClick()

    End Sub
    ''' <summary>
    ''' Stored in picture-box coordinates. Because the box moves as the panel scrolls, each drag
    ''' offset is measured from the point where the drag began.
    ''' </summary>
    Private m_PanStartPoint As New Point

    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick


    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Remembers where the drag starts; PictureBox1_MouseMove pans from it.
        m_PanStartPoint = New Point(e.X, e.Y)

    End Sub

    ''' <summary>
    ''' Panning only happens while the left button is held. In fit mode the panel has no scroll
    ''' area, so setting the position does nothing visible.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Return
        End If
        Dim DeltaX As Integer = m_PanStartPoint.X - e.X
        Dim DeltaY As Integer = m_PanStartPoint.Y - e.Y
        ' AutoScrollPosition returns negative offsets but is set with positive ones, so
        ' subtracting the current value adds the drag to the present scroll. For example, if
        ' scrolled 100 right (reads -100) and dragged 20 pixels left, the new position is 120.
        Panel1.AutoScrollPosition = New Point(DeltaX - Panel1.AutoScrollPosition.X, DeltaY - Panel1.AutoScrollPosition.Y)

    End Sub
    ''' <summary>
    ''' RotateFlip changes the Image object in place. After Next or Previous, that object is shared
    ''' with the queue thumbnail, so the thumbnail turns too. Refresh repaints the box because the
    ''' box is not told about the change.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' rotate the image
        PictureBox1.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
        PictureBox1.Refresh()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        'copy URL

        Try

            For Each item As Control In Form1.FlowLayoutPanel1.Controls

                ' Copies field 2 of the matching queue item.
                If item.Tag.ToString.Split("|")(0) = imgId Then

                    ' Without Exit For, the last matching item wins if several share imgId; the other
                    ' lookups by imgId behave the same.
                    Clipboard.SetText(item.Tag.ToString.Split("|")(2))

                End If
            Next

        Catch ex As Exception

            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' next image

        Try


            For i = 0 To Form1.FlowLayoutPanel1.Controls.Count - 1

                If Form1.FlowLayoutPanel1.Controls(i).Tag.ToString.Split("|")(0) = imgId Then

                    ' At the end of the queue Next does nothing, as Previous does at the start.
                    If i < Form1.FlowLayoutPanel1.Controls.Count - 1 Then

                        ' The neighbour's Image object is assigned by reference, so the viewer and
                        ' the thumbnail show the same bitmap.
                        imgId = Form1.FlowLayoutPanel1.Controls(i + 1).Tag.ToString.Split("|")(0)
                        PictureBox1.Image = CType(Form1.FlowLayoutPanel1.Controls(i + 1).Controls(0), PictureBox).Image
                        PictureBox1.Tag = CType(Form1.FlowLayoutPanel1.Controls(i + 1).Controls(0), PictureBox).Tag

                        ' Field 3 of the item's Tag is the quote text.
                        Label3.Text = Form1.FlowLayoutPanel1.Controls(i + 1).Tag.ToString.Split("|")(3)
                        setImage()
                        Panel1.Focus()
                        Exit For

                    End If

                End If
            Next


        Catch ex As Exception

            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' previous image

        Try

            For i = 0 To Form1.FlowLayoutPanel1.Controls.Count - 1

                If Form1.FlowLayoutPanel1.Controls(i).Tag.ToString.Split("|")(0) = imgId Then

                    If i > 0 Then

                        imgId = Form1.FlowLayoutPanel1.Controls(i - 1).Tag.ToString.Split("|")(0)
                        PictureBox1.Image = CType(Form1.FlowLayoutPanel1.Controls(i - 1).Controls(0), PictureBox).Image
                        PictureBox1.Tag = CType(Form1.FlowLayoutPanel1.Controls(i - 1).Controls(0), PictureBox).Tag
                        Label3.Text = Form1.FlowLayoutPanel1.Controls(i - 1).Tag.ToString.Split("|")(3)
                        setImage()
                        Panel1.Focus()
                        Exit For

                    End If
                End If
            Next

        Catch ex As Exception

            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        'cpy img url

        Try

            ' Copies field 1, the image URL, of the matching queue item.
            For Each item As Control In Form1.FlowLayoutPanel1.Controls

                If item.Tag.ToString.Split("|")(0) = imgId Then

                    Clipboard.SetText(item.Tag.ToString.Split("|")(1))

                End If
            Next

        Catch ex As Exception

            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)


        End Try

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' imageshack copy image url

        Cursor = Cursors.WaitCursor

        ' The bar is stepped through fixed values between the stages of the request.
        ProgressBar1.Value = 1
        ProgressBar1.Visible = True


        Try

            ' If no item matches, the empty URL is still posted.
            Dim ImgUrl As String = ""

            For Each item As Control In Form1.FlowLayoutPanel1.Controls
                If item.Tag.ToString.Split("|")(0) = imgId Then

                    ImgUrl = item.Tag.ToString.Split("|")(1)

                End If
            Next

            ProgressBar1.Value = 2

            ' The image URL is URL-encoded into a form body, so the service fetches the image
            ' itself rather than receiving its bytes.
            Dim postData As String = "uploadtype=on&url=" & HttpUtility.UrlEncode(ImgUrl) & "&email=&MAX_FILE_SIZE=1314572&refer=&brand=&optsize=320x320"

            Dim encoding As ASCIIEncoding = New ASCIIEncoding()
            Dim tmpByteArray As Byte() = encoding.GetBytes(postData)

            Dim sResponseMessage As String = ""

            Const sFormServer As String = "http://www.imageshack.us/transload.php"

            Dim objRequest As HttpWebRequest = DirectCast(WebRequest.Create(sFormServer), HttpWebRequest)
            objRequest.Method = "Post"
            objRequest.ContentType = "application/x-www-form-urlencoded"

            ' The length must be set before GetRequestStream and must match the bytes written.
            objRequest.ContentLength = tmpByteArray.Length


            Dim dataStream As Stream = objRequest.GetRequestStream()

            dataStream.Write(tmpByteArray, 0, tmpByteArray.Length)
            dataStream.Close()

            ProgressBar1.Value = 5

            ' A failing HTTP status throws here and is reported by the Catch.
            Dim objResponse As HttpWebResponse = DirectCast(objRequest.GetResponse(), HttpWebResponse)

            ProgressBar1.Value = 8

            dataStream = objResponse.GetResponseStream()

            sResponseMessage = New StreamReader(dataStream).ReadToEnd
            objResponse.Close()

            ProgressBar1.Value = 9

            ' Keeps the text before the first "'>link</a>", then the next line takes what follows
            ' the last single quote. For example, "<a href='A'>link</a>" yields A.
            sResponseMessage = Split(sResponseMessage, "'>link</a>")(0)

            sResponseMessage = sResponseMessage.Substring(sResponseMessage.LastIndexOf("'") + 1)

            ' A response shorter than seven characters makes Substring throw, which shows the
            ' error box instead of placing the failure text on the clipboard.
            If sResponseMessage.Substring(0, 7) = "http://" Then

                Clipboard.SetText(sResponseMessage)

            Else

                Clipboard.SetText("Imageshack Failed, try again in a couple seconds.")

            End If


        Catch ex As Exception

            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Runs after both success and error, so the progress bar and cursor are always restored.
        ProgressBar1.Visible = False
        Cursor = Cursors.Default

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Mirrors Form1's status label on each tick.
        Label2.Text = Form1.Label11.Text

    End Sub

    ''' <summary>
    ''' Removes the whole thread of the current image. The thread is recorded in
    ''' Form1.aryThreadsDenied, every queued item whose field 2 matches it is hashed, disposed and
    ''' counted, and pending URLs in Form1.aryImageURLs for that thread are dropped. The form hides
    ''' first and closes at the end, even on error.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        Form1.Cursor = Cursors.WaitCursor
        Me.Hide()

        Try

            Dim imgthread As String = ""

            For Each item As Control In Form1.FlowLayoutPanel1.Controls

                If item.Tag.ToString.Split("|")(0) = imgId Then

                    imgthread = item.Tag.ToString.Split("|")(2)

                End If
            Next

            Form1.aryThreadsDenied.Add(imgthread)

            ' Layout is suspended during the removals to avoid a relayout per item, and
            ' ResumeLayout runs on both the normal and the error path.
            Form1.FlowLayoutPanel1.SuspendLayout()

            ' Walks backwards so a removal never shifts an index not yet visited; the
            ' aryImageURLs loop below does the same.
            For i As Integer = Form1.FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1

                If Form1.FlowLayoutPanel1.Controls(i).Tag.ToString.Split("|")(2) = imgthread Then

                    Dim newImg As Image = CType(Form1.FlowLayoutPanel1.Controls(i).Controls(0), PictureBox).Image
                    My.Computer.FileSystem.WriteAllText(Form1.hashfile, Form1.md5image(newImg) & ",", True) 'hash for later image removal
                    newImg.Dispose()

                    Form1.FlowLayoutPanel1.Controls(i).Dispose()

                    Form1.denied += 1

                End If
            Next

            Form1.FlowLayoutPanel1.ResumeLayout()

            For i As Integer = Form1.aryImageURLs.Count - 1 To 0 Step -1

                ' Entries in aryImageURLs keep the thread in field 1, unlike queue Tags, which
                ' keep it in field 2.
                If Form1.aryImageURLs(i).Split("|")(1) = imgthread Then
                    Form1.aryImageURLs.RemoveAt(i)
                End If

            Next
            Form1.Cursor = Cursors.Default
            Me.Close()

        Catch ex As Exception

            MessageBox.Show(ex.ToString, "/b/rowser", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Form1.FlowLayoutPanel1.ResumeLayout()
            Form1.Cursor = Cursors.Default
            Me.Close()

        End Try

    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click

        ' Shows the whole quote, which may not fit in the label.
        MessageBox.Show(Label3.Text, "/b/rowser - Quote", MessageBoxButtons.OK)

    End Sub

    Private Sub TrackBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        Try

            ' Zoom keeps the image scaled inside the enlarged box. The new size is the base size
            ' stored in the slider's Tag times the slider value.
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            Dim imgWidth As Integer = CType(TrackBar1.Tag, System.Drawing.Size).Width
            Dim imgHeight As Integer = CType(TrackBar1.Tag, System.Drawing.Size).Height
            PictureBox1.Size = New Size(imgWidth * TrackBar1.Value, imgHeight * TrackBar1.Value)
            Panel1.Focus()

        Catch
        End Try


    End Sub

End Class
