' Reads village links from pages loaded in WebBrowser1, then fetches game pages with the browser's
' cookie to fill N1 and N2 with two bold numbers. It turns N1 to N3 into a point target and a
' finish time for Form2. WebBrowser1_DocumentCompleted must run on a page with "newdid=" links
' before Button1_Click, because villages stays Nothing until then. labs and cooks keep one label
' per saved session for account switching. On closing, the lists, the cookie and the settings are
' written to .tkf files.
Imports System
Imports System.Net
Imports System.IO
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Timer4 As System.Windows.Forms.Timer

    Public resultText As String
    ''' <summary>
    ''' Each entry runs from "newdid=" up to the next double quote, so it can be appended to a URL
    ''' as a query parameter.
    ''' </summary>
    Private villages As List(Of String)
    Public resultShown As Boolean
    ''' <summary>
    ''' Messages picked by index: 1 is shown when the login image appears, 2 to 4 frame the result
    ''' text, and 26 prefixes every exception report.
    ''' </summary>
    Public basestr As List(Of String)
    Private deflist As New List(Of String)
    Private sets As einst
    ''' <summary>
    ''' Pairs saved to costlist.tkf on closing, with Chr(5) between key and value and Chr(2) between
    ''' pairs.
    ''' </summary>
    Private über As New Dictionary(Of String, String)
    ''' <summary>
    ''' Runs in parallel with cooks: labs(i) is the clickable label for the session cookie in
    ''' cooks(i).
    ''' </summary>
    Private labs As New List(Of Label)
    Private cooks As New List(Of String)
    Private gebaude As New List(Of String)
    Private truppens As New List(Of String)
    Private troopStats As New Dictionary(Of String, String())
    ''' <summary>
    ''' Slot 0 holds the marker checked in Button12_Click, slot 1 the label text and slot 2 the
    ''' cookie.
    ''' </summary>
    Private restoredAccount(2) As String
    Private slideSound As New Media.SoundPlayer
    Private richtung As Boolean
    Private zoomer As Integer
    Private zwi As Integer
    Private ownsound As String

    ''' <summary>
    ''' Fetches pages village by village until one has the "f10" paragraph or shows the login image,
    ''' then reads the numbers from the last fetched HTML. If villages is still Nothing, the Count
    ''' access throws and the Catch reports it.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim str As String = WebBrowser1.Url.ToString
            Dim server As String = str.Split("/")(2)
            Dim HTML As String
            Dim request As HttpWebRequest
            ' villages is filled by DocumentCompleted, so a page with "newdid=" links must have
            ' loaded first. The first pass requests the page without a village parameter; later
            ' passes append villages(i).
            For i As Short = 0 To villages.Count - 1
                If i = 0 Then
                    request = WebRequest.Create("http://" & server & "/build.php?gid=25&s=2")
                End If
                If i > 0 Then
                    request = WebRequest.Create("http://" & server & "/build.php?gid=25&s=2&" & villages(i))
                End If


                request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; de; rv:1.9) Gecko/2008052906 Firefox/3.0"
                ' Sending the browser's own cookie makes these requests run in the same logged-in
                ' session as WebBrowser1.
                request.Headers.Add(HttpRequestHeader.Cookie, WebBrowser1.Document.Cookie)
                Dim response As HttpWebResponse = CType(request.GetResponse, HttpWebResponse)
                Dim sr As New StreamReader(response.GetResponseStream)
                HTML = sr.ReadToEnd
                response.Close()
                ' The login image means the session is not logged in, so further villages are not
                ' tried.
                If HTML.Contains("login.gif") Then Exit For
                If HTML.Contains("<p class=""f10"">") Then Exit For
                ' When the first page lacks the paragraph, the gid=26 page of the same session is
                ' tried before moving to the next village.
                request = WebRequest.Create("http://" & server & "/build.php?gid=26")
                request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; de; rv:1.9) Gecko/2008052906 Firefox/3.0"
                request.Headers.Add(HttpRequestHeader.Cookie, WebBrowser1.Document.Cookie)
                response = CType(request.GetResponse, HttpWebResponse)
                sr = New StreamReader(response.GetResponseStream)
                HTML = sr.ReadToEnd
                response.Close()
                If HTML.Contains("<p class=""f10"">") Then Exit For
            Next
            If HTML.Contains("login.gif") Then
                MsgBox(basestr(1))
            ElseIf HTML.Contains("<p class=""f10"">") Then
                ' After "<b>" becomes Chr(2), piece 4 holds the text after the fourth bold tag and
                ' piece 5 the text after the fifth. For example, "120</b> per day" is cut to "120"
                ' on the next lines.
                Dim perDay As String = HTML.Replace("<b>", Chr(2)).Split(Chr(2))(4)
                Dim points As String = HTML.Replace("<b>", Chr(2)).Split(Chr(2))(5)
                perDay = perDay.Substring(0, perDay.IndexOf("</b>"))
                points = points.Substring(0, points.IndexOf("</b>"))
                N1.Value = Val(points)
                N2.Value = Val(perDay)
                ' The total is the count of collected links plus one.
                N3.Value = villages.Count + 1
            Else
                MsgBox("An unexpected error occupied!")
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            If WebBrowser1.DocumentText.Contains("newdid=") Then
                villages = New List(Of String)
                Dim page As String = WebBrowser1.DocumentText
                ' Splitting on the marker gives one more piece than there are occurrences, so this
                ' loop runs once per "newdid=" in the page.
                For i As Short = 0 To page.Replace("newdid=", Chr(2)).Split(Chr(2)).Count - 2

                    page = page.Substring(page.IndexOf("newdid="))
                    villages.Add(page.Substring(0, page.IndexOf("""")))
                    ' Dropping five characters moves past the current marker, so the next IndexOf
                    ' finds the following link and not the same one.
                    page = page.Substring(5)

                Next
            End If

            ' Starts Timer3 only when ComboBox1 is on entry 3 and the timer is not already
            ' running.
            If ComboBox1.SelectedIndex = 3 And Timer3.Enabled = False Then Timer3.Start()

        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' Example: N3 = 3 gives 2^2.3 ≈ 4.92, times 1.6 ≈ 7.88, rounded to 8, so needed = 8000
            ' points.
            Dim needed As Long = Math.Round((Math.Pow(N3.Value - 1, 2.3) * 1.6)) * 1000
            ' N2 is read as a per-day rate, so the days left are turned into seconds. Example: needed
            ' 8000, N1 2000, N2 3000 gives 2 days. If N2 is zero the division throws and the Catch
            ' shows the message.
            Dim T As New TimeSpan(0, 0, ((needed - N1.Value) / N2.Value) * 24 * 60 * 60)
            ' The finish moment is now plus the remaining time. Fields in the text below are not
            ' zero-padded, so a time can read like 9:5:3.
            Dim dat As Date = Now.Add(T)
            resultText = (basestr(2) & " " & (needed - N1.Value) & " " & basestr(3) & " " & T.Days & "d " & T.Hours & ":" & T.Minutes & ":" & T.Seconds & " " & basestr(4) & " " & dat.Day & "." & dat.Month & "." & dat.Year & " " & dat.Hour & ":" & dat.Minute & ":" & dat.Second)

            ' The result window is shown (again, also after it was closed); resultShown records that
            ' it was opened once, so later clicks reload and raise it.
            Form2.Show()
            If resultShown = False Then
                resultShown = True
            Else
                ' Calling the load handler directly rebuilds Form2 from the new resultText when it
                ' was already opened once.
                Form2.Form2_Load(Form2, EventArgs.Empty)
                Form2.Activate()
                Form2.BringToFront()
                Form2.Focus()
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            Dim xstr As String, ystr As String, zstr As String, [cstr] As String
            If cooks.Count > 0 Then
                For i As Short = 0 To cooks.Count - 1
                    ' Each record is label text, Chr(3), cookie, and records end with Chr(5). The
                    ' file path is relative, so it lands in the current directory and not the
                    ' application folder.
                    xstr = xstr & labs(i).Text & Chr(3) & cooks(i) & Chr(5)
                Next
                xstr.Trim(Chr(5))
                My.Computer.FileSystem.WriteAllText("aktub.tkf", xstr, False)
            End If
            ' An empty costlist.tkf is removed. If über is also empty, an existing non-empty file
            ' is left as it is.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "/costlist.tkf") = True Then
                If My.Computer.FileSystem.GetFileInfo(My.Application.Info.DirectoryPath & "/costlist.tkf").Length = 0 Then
                    My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "/costlist.tkf")
                End If
            End If
            If über.Count <> 0 Then
                For i As Short = 0 To über.Count - 1
                    ystr = ystr & über.Keys(i) & Chr(5) & über.Values(i) & Chr(2)
                Next
                ystr = ystr.Trim(Chr(2))
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "/costlist.tkf", ystr, False)
            End If
            If ListBox2.Items.Count > 0 Then
                For i As Integer = 0 To ListBox2.Items.Count - 1
                    [cstr] = [cstr] & ListBox2.Items(i) & Chr(2)
                Next
                [cstr] = [cstr].Trim(Chr(2))
                ' An empty ListBox2 deletes deflist.tkf instead, so an older list is not loaded
                ' again later.
                My.Computer.FileSystem.WriteAllText("deflist.tkf", [cstr], False)
            Else
                If My.Computer.FileSystem.FileExists("deflist.tkf") Then
                    My.Computer.FileSystem.DeleteFile("deflist.tkf")
                End If
            End If
            ' The current browser cookie is saved on every close, whatever page is shown.
            My.Computer.FileSystem.WriteAllText("coks.tkf", WebBrowser1.Document.Cookie, False)
            If deflist.Count > 0 Then
                For i As Short = 0 To deflist.Count - 1
                    zstr = zstr & deflist(i) & Chr(2)
                Next
                My.Computer.FileSystem.WriteAllText("def.tkf", zstr.TrimEnd(Chr(2)), False)
            End If
            ' The four settings are joined with Chr(2) in a fixed order: defacc, lan, seite,
            ' sound.
            Dim str As String = sets.defacc & Chr(2) & sets.lan & Chr(2) & sets.seite & Chr(2) & sets.sound
            My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "/einst.tkf", str, False)

        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub


    Public Sub startTour()
        ' Opening the pages tool on a page that is already loaded starts the tour of ListBox2.
        If WebBrowser1.Url IsNot Nothing And Timer3.Enabled = False Then Timer3.Start()
    End Sub

    ''' <summary>
    ''' ListBox1 stays empty when no page with village links has completed loading.
    ''' </summary>
    Public Sub lister()
        ListBox1.Items.Clear()
        If villages IsNot Nothing Then ListBox1.Items.AddRange(villages.ToArray)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Try
            ' restoredAccount(0) = "123" marks an entry restored from aktub.tkf, otherwise the current session is kept.
            Dim lab As New Label
            ' When the marker is set, the restored label text and cookie are used. Otherwise the
            ' server name in ComboBox2 and the live browser cookie are stored.
            If restoredAccount(0) = "123" Then
                lab.Text = restoredAccount(1)
                cooks.Add(restoredAccount(2))
            Else
                lab.Text = ComboBox2.Text
                cooks.Add(WebBrowser1.Document.Cookie)
            End If
            ' Labels are stacked 22 pixels apart with height 20, so each new one sits below the
            ' last.
            lab.SetBounds(0, labs.Count * 22, 190, 20)
            AddHandler lab.Click, AddressOf Account_Click
            labs.Add(lab)
            Panel12.Controls.Add(lab)
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Account_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The clicked label's position in labs picks its cookie from cooks. Its text is then
            ' used as the host name, so it must be a server address.
            WebBrowser1.Document.Cookie = cooks(labs.IndexOf(sender))
            WebBrowser1.Navigate("http://" & sender.Text & "/dorf1.php")
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

End Class
