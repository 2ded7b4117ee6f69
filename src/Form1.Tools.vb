Imports System.Net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restores the saved state from files, then checks for an update. With no einst.tkf it shows
    ''' the language chooser (Panel10) and skips the rest; Button11_Click later calls this method
    ''' again. Any exception outside the inner update Try shows a message and ends the load at that
    ''' point, so the files after it are not read.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Relative names such as update.bat resolve against the current directory, which need
            ' not be the program folder used for costlist.tkf and einst.tkf.
            If My.Computer.FileSystem.
                FileExists("update.bat") Then
                My.Computer.FileSystem.
                    DeleteFile("update.bat")
            End If
            If My.Computer.FileSystem.
            FileExists(My.Application.Info.DirectoryPath + "/costlist.tkf") Then
                ' Records are separated by Chr(2), and each holds a name, Chr(5), then the amounts
                ' that ComboBox6_SelectedIndexChanged splits on "|". A record without Chr(5), such
                ' as an empty piece after a trailing separator, makes index 1 throw and ends the
                ' load.
                Dim list = My.Computer.FileSystem.
                    ReadAllText(My.Application.Info.DirectoryPath + "/costlist.tkf").
                    Split(Chr(2))
                For i As Int16 = 0 To list.Count - 1
                    über.Add(list(i).Split(Chr(5))(0), list(i).Split(Chr(5))(1))
                    ComboBox6.Items.Add(list(i).Split(Chr(5))(0))
                Next
            End If
            If My.Computer.FileSystem.
                FileExists("deflist.tkf") Then
                ' Each Chr(2)-separated entry becomes one page of the tour list, which
                ' ListBox2_SelectedIndexChanged opens on the current host.
                ListBox2.Items.
                    AddRange(My.Computer.FileSystem.
                        ReadAllText("deflist.tkf").Split(Chr(2)))
            End If
            If My.Computer.FileSystem.
                FileExists(My.Application.Info.DirectoryPath + "/einst.tkf") Then
                ' The four Chr(2)-separated fields follow the einst order. seite and sound are
                ' Boolean, so their text must convert, such as "True" or "False", or the
                ' assignment throws.
                Dim saved As String() =
                    My.Computer.FileSystem.
                        ReadAllText(My.Application.Info.DirectoryPath + "/einst.tkf").Split(Chr(2))
                sets.defacc = saved(0)
                sets.lan = saved(1)
                sets.seite = saved(2)
                sets.sound = saved(3)
            Else
                ' First start: defacc is cleared and the "|"-separated list ttin.txt fills
                ' ComboBox9 with language file names. Panel10 is then brought to the front for
                ' Button11_Click.
                sets.defacc = ""
                Dim files As String() =
                    IO.Directory.GetFiles(My.Application.Info.DirectoryPath)
                If files.Count > 0 Then
                    ' Waits at most 500 ms for the server and overwrites an old ttin.txt; a
                    ' failure throws, and the outer Catch shows it.
                    My.Computer.Network.
                        DownloadFile("http://updates.example/ttin.txt", "ttin.txt", "", "", False, 500, True)
                    ComboBox9.Items.AddRange(My.Computer.FileSystem.
                    ReadAllText("ttin.txt").
                    Split(Chr(124)))

                    Panel10.Visible = True
                    Panel10.BringToFront()
                End If
                ' Both flags default to True, then Exit Sub skips the language, cookies, accounts,
                ' server list and update check.
                sets.seite = True
                sets.sound = True
                Exit Sub
            End If
            ' sets.lan is a path relative to the current directory. Its sections are separated by
            ' "$": 0 control texts, 1 messages, 2 tool names, 3 buildings, 4 troops and 5 troop
            ' stats. Splitting a section on CR leaves the LF of each CR LF line end, which
            ' Trim(vbLf) removes.
            If My.Computer.FileSystem.
                FileExists(sets.lan) Then
                Dim language As String =
                    My.Computer.FileSystem.
                        ReadAllText(sets.lan, System.Text.Encoding.Default)
                Dim texts As List(Of String)
                texts = language.Split(Chr(36))(0).
                    Split(vbCr).ToList
                If texts.Count > 0 Then
                    Me.Text = texts(0)
                End If
                For i As Integer = 0 To Controls.Count - 1
                    If Controls(i).HasChildren Then
                        For o As Integer = 0 To Controls(i).Controls.Count - 1
                            If Controls(i).Controls(o).HasChildren Then
                                For u As Integer = 0 To Controls(i).Controls(o).Controls.Count - 1
                                    If Val(Controls(i).Controls(o).Controls(u).Text) > 0 And
                                    texts.Count > Val(Controls(i).Controls(o).Controls(u).Text) Then
                                        Controls(i).Controls(o).Controls(u).Text =
                                    texts(Controls(i).Controls(o).Controls(u).Text).Trim(vbLf)
                                    End If
                                Next
                            End If
                            If Val(Controls(i).Controls(o).Text) > 0 And
                                texts.Count > Val(Controls(i).Controls(o).Text) Then
                                Controls(i).Controls(o).Text =
                                    texts(Controls(i).Controls(o).Text).Trim(vbLf)
                            End If
                        Next
                    End If
                    If Val(Controls(i).Text) > 0 And
                        texts.Count > Val(Controls(i).Text) Then
                        Controls(i).Text =
                                    texts(Controls(i).Text).Trim(vbLf)
                    End If
                Next

                ' basestr is replaced rather than appended. Other code reads it by index, such as
                ' basestr(26) before every error text and basestr(34) as the update question.
                basestr = language.Split(Chr(36))(1).Split(vbCr).ToList
                For i As Integer = 0 To basestr.Count - 1
                    basestr(i) = basestr(i).Trim(vbLf)
                Next

                Dim tools As List(Of String)
                tools = language.Split(Chr(36))(2).Split(vbCr).ToList
                ' Stops one short, so the last piece after the section's final CR is not listed.
                ' The last tool that is listed is the one ComboBox1_SelectedIndexChanged treats as
                ' settings.
                For i As Integer = 0 To tools.Count - 2
                    ComboBox1.Items.Add(tools(i).Trim(vbLf))
                Next
                Dim geb As String() =
                    language.Split(Chr(36))(3).Split(vbCr)
                For i As Integer = 0 To geb.Count - 1
                    gebaude.Add(geb(i).Trim(vbLf))
                Next
                Dim tru As String() =
                    language.Split(Chr(36))(4).Split(vbCr)
                For i As Integer = 0 To tru.Count - 1
                    truppens.Add(tru(i).Trim(vbLf))
                Next
                Dim rd As String() =
                    language.Split(Chr(36))(5).Split(vbCr)
                ' Each line is name|value|value. troopStats maps the name to both values:
                ' Button6_Click reads (0) as the speed and Button7_Click sums (1). A line with
                ' fewer than two "|" makes the index throw.
                For i As Integer = 0 To rd.Count - 1
                    troopStats.Add(rd(i).Split(Chr(124))(0).Trim(vbLf),
                    {rd(i).Split(Chr(124))(1).Trim(vbLf),
                    rd(i).Split(Chr(124))(2).Trim(vbLf)})
                Next
            End If
            If My.Computer.FileSystem.
                FileExists("coks.tkf") Then
                ' Pumps window messages until the browser has a document, so the saved cookie text
                ' can be assigned to it.
                While WebBrowser1.Document Is Nothing
                    Application.DoEvents()
                End While
                WebBrowser1.Document.Cookie =
                    My.Computer.FileSystem.
                        ReadAllText("coks.tkf")
            End If
            If My.Computer.FileSystem.
                FileExists("aktub.tkf") Then
                Dim load =
                My.Computer.FileSystem.
                    ReadAllText("aktub.tkf").
                    Split(Chr(5))
                ' Records are separated by Chr(5), and the piece after the last separator is
                ' skipped; each record holds two parts split on Chr(3). Button12_Click runs once
                ' per record with the parts in restoredAccount(1) and (2) while restoredAccount(0)
                ' is 123, and element 0 is reset to "" afterwards.
                For i As Int16 = 0 To load.Count - 2
                    restoredAccount(0) = 123
                    restoredAccount(1) = load(i).Split(Chr(3))(0)
                    restoredAccount(2) = load(i).Split(Chr(3))(1)
                    Button12_Click(Button12, EventArgs.Empty)
                Next
                restoredAccount(0) = ""
            End If
            If My.Computer.FileSystem.
                FileExists("def.tkf") Then
                ' Saved servers go into deflist and, through addServers, into ComboBox2 without
                ' duplicates.
                deflist = My.Computer.FileSystem.
                    ReadAllText("def.tkf").Split(Chr(2)).ToList
                addServers()
            End If
            ' Selecting an entry raises ComboBox2_SelectedIndexChanged, which opens dorf1.php on
            ' that server. With no default and an empty ComboBox2, setting SelectedIndex to 0
            ' throws, so switcher and the update check do not run.
            If sets.defacc <> "" Then
                ComboBox2.SelectedItem = sets.defacc
            Else
                ComboBox2.SelectedIndex = 0
            End If
            switcher()

            ' Any failure here, such as no network or text that is not a version, is swallowed so
            ' the form still opens.
            Try
                Dim httpreq As HttpWebRequest = WebRequest.Create("http://updates.example/ttkup.txt")
                Dim httpres As HttpWebResponse = httpreq.GetResponse()
                Dim sr As New IO.StreamReader(httpres.GetResponseStream())
                Dim newUpdate As New Version(sr.ReadToEnd())
                httpres.Close()
                If newUpdate > My.Application.Info.Version Then
                    If (MsgBox(basestr(34), MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                        My.Computer.Network.DownloadFile("http://updates.example/Traviankit.exe",
                                            My.Application.Info.DirectoryPath + "\" + "TK_Up.ttk", "", "", False, 500, True)
                        My.Computer.FileSystem.WriteAllBytes("upp.exe", My.Resources.tkup, False)
                        Dim updater As New Process
                        updater.StartInfo.FileName = "upp.exe"
                        updater.Start()
                        Me.Close()
                    End If
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox("An unexpected Error occupied! " &
                ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Docks Panel1 and Panel3 on opposite sides according to sets.seite and puts the PictureBox2
    ''' bar between them: at Panel1's width, or at Panel3's width when mirrored. Form1_Load,
    ''' Button4_Click and Form1_SizeChanged call it, and through Form1_SizeChanged it also runs on
    ''' every Timer1 tick.
    ''' </summary>
    Public Sub switcher()
        Try
            If sets.seite Then
                Panel1.Dock = DockStyle.Left
                Panel3.Dock = DockStyle.Right
                PictureBox2.Left = Panel1.Width
                PictureBox2.BackgroundImage = My.Resources.leisteR
            Else
                Panel1.Dock = DockStyle.Right
                Panel3.Dock = DockStyle.Left
                PictureBox2.Left = Panel3.Width
                PictureBox2.BackgroundImage = My.Resources.leisteL
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' An address not yet in ComboBox2 is offered for saving with basestr(0), and on Yes it
            ' goes into deflist and the combo. The page opens whether or not the address was
            ' saved.
            If Not ComboBox2.Items.
                Contains(ComboBox2.Text) Then
                If (MsgBox(basestr(0), MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    deflist.Add(ComboBox2.Text)
                    addServers()
                End If
            End If

            WebBrowser1.Navigate("http://" & ComboBox2.Text)

        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies only the deflist entries missing from ComboBox2, so repeated calls add no duplicates;
    ''' entries removed from deflist stay in the combo.
    ''' </summary>
    Public Sub addServers()
        Try
            For i As Int16 = 0 To deflist.Count - 1
                If Not ComboBox2.Items.
                    Contains(deflist(i)) Then
                    ComboBox2.Items.Add(deflist(i))
                End If
            Next
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ComboBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Button3_Click(Button3, EventArgs.Empty)
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Try
            ' Every selection, including the one Form1_Load makes, opens dorf1.php on the chosen
            ' server.
            WebBrowser1.Navigate("http://" & ComboBox2.Text & "/dorf1.php")
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ' richtung True means opening: a panel of width 0 slides open, and any other width slides
        ' shut. zoomer and zwi are reset so Timer1_Tick starts its easing phase afresh.
        slideSound.Dispose()
        If Panel1.Width = 0 Then
            richtung = True
            slideSound.Stream = My.Resources.door_creak_1
        Else
            richtung = False
            slideSound.Stream = My.Resources.crunch
        End If
        If sets.sound Then slideSound.Play()

        zoomer = 0
        zwi = 0
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Each tick moves Panel1 by 10 pixels. Near the end it switches to easing: zwi is the width
    ''' where easing began, zoomer grows by 10 per tick, and the width is zwi plus or minus
    ''' round(sqrt(zoomer)). Opening from 0, 20 ticks reach 200, then the width goes 203, 204, 205
    ''' and so on. At zoomer 250 it reaches 200+16=216, and the next tick stops the timer but still
    ''' runs once, giving 216 again.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Form1_SizeChanged(Me, EventArgs.Empty)
            If sets.seite Then
                If richtung Then
                    If Panel1.Width >= 216 Then
                        Timer1.Stop()
                    End If
                    If Panel1.Width > 195 Then
                        If zwi = 0 Then
                            zwi = Panel1.Width
                        End If
                        zoomer += 10
                        Panel1.Width = Math.
                            Round(Math.
                            Sqrt(zoomer)) _
                            + zwi
                    Else
                        Panel1.Width += 10
                    End If
                    PictureBox2.Left = Panel1.Width
                    ' Panel3 takes the rest of the form: Panel1 plus the bar plus Panel3 plus 8
                    ' equals Me.Width, as in Form1_SizeChanged.
                    Panel3.Width = Me.Width - Panel1.Width - PictureBox2.Width - 8
                Else
                    ' Closing from 216 goes 206, 196 and so on down to 16 after 20 ticks. After
                    ' that the width is 16 minus round(sqrt(zoomer)), so 13, 12, 11 and so on,
                    ' reaching 0 at zoomer 250.
                    If Panel1.Width = 0 Then
                        Timer1.Stop()
                    End If
                    If Panel1.Width < 20 Then
                        If zwi = 0 Then
                            zwi = Panel1.Width
                        End If
                        zoomer += 10
                        Panel1.Width = zwi - Math.
                            Round(Math.
                                Sqrt(zoomer))

                    Else
                        Panel1.Width -= 10
                    End If
                    PictureBox2.Left = Panel1.Width
                    Panel3.Width = Me.Width - PictureBox2.Width - 8 - Panel1.Width
                End If
            ElseIf Not sets.seite Then
                ' Mirrored layout: the widths are the same, but Panel3 is on the left, so the bar
                ' sits at Panel3's width.
                If richtung Then
                    If Panel1.Width >= 216 Then
                        Timer1.Stop()
                    End If
                    If Panel1.Width > 195 Then
                        If zwi = 0 Then
                            zwi = Panel1.Width
                        End If
                        zoomer += 10
                        Panel1.Width = Math.
                            Round(Math.
                            Sqrt(zoomer)) _
                            + zwi
                    Else
                        Panel1.Width += 10
                    End If
                    Panel3.Width = Me.Width - Panel1.Width - PictureBox2.Width - 8
                    PictureBox2.Left = Panel3.Width
                Else
                    If Panel1.Width = 0 Then
                        Timer1.Stop()
                    End If
                    If Panel1.Width < 20 Then
                        If zwi = 0 Then
                            zwi = Panel1.Width
                        End If
                        zoomer += 10
                        Panel1.Width = zwi - Math.
                            Round(Math.
                                Sqrt(zoomer))

                    Else
                        Panel1.Width -= 10
                    End If
                    Panel3.Width = Me.Width - PictureBox2.Width - 8 - Panel1.Width
                    PictureBox2.Left = Panel3.Width
                End If
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the layout from the form size and Panel1's width; Timer1_Tick calls it every tick
    ''' so the browser and lists follow the sliding panel. It ends in switcher, which moves the bar
    ''' for the mirrored side.
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Try
            PictureBox2.Height = Me.Height
            PictureBox2.Left = Panel1.Width
            Panel3.Width =
        Me.Width - PictureBox2.Width - 8 - Panel1.Width
            WebBrowser1.Height = Panel3.Height - PictureBox10.Height - 4
            TextBox16.Width = Panel7.Width - TextBox16.Left - PictureBox12.Width
            PictureBox12.Left =
                Panel7.Width - PictureBox12.Width
            Panel8.Height = Me.Height - Panel8.Top
            ListBox2.Height = Panel8.Height - ListBox2.Top - 40
            switcher()
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            Panel2.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = False
            Panel8.Visible = False
            Panel9.Visible = False
            Panel11.Visible = False

            ' Select Case takes the first case that matches. Indexes 0 and 1 win over the
            ' last-item case, and the last tool opens the settings before Cases 2 to 5 are tried.
            ' With seven tools, index 6 is settings; with only three, index 2 would open the
            ' settings instead of Panel6.
            Select Case ComboBox1.SelectedIndex
                Case 0
                    Panel2.Visible = True
                Case 1
                    Panel5.Visible = True
                    RadioButton1.Checked = True
                Case Is = ComboBox1.Items.Count - 1
                    ComboBox4.Items.Clear()
                    ComboBox3.Items.Clear()
                    Panel4.Visible = True
                    Dim dateien As String() =
                        IO.Directory.GetFiles(My.Application.Info.DirectoryPath)
                    For i As Integer = 0 To dateien.Count - 1
                        Dim finfo As New IO.FileInfo(dateien(i))
                        ' sets.lan is compared with bare file names, so it is selected only when
                        ' it holds a name rather than a path.
                        If finfo.Extension = ".lan" Then
                            ComboBox4.Items.Add(finfo.Name)
                            ComboBox4.SelectedItem = sets.lan
                        End If
                    Next
                    For i As Int16 = 0 To ComboBox2.Items.Count - 1
                        ComboBox3.Items.Add(ComboBox2.Items(i))
                    Next
                    ' CheckBox3 shows whether a default server is set; Button4_Click keeps
                    ' ComboBox3.Text only while it is checked.
                    If sets.defacc <> "" Then
                        ComboBox3.SelectedItem = sets.defacc
                        CheckBox3.Checked = True
                    Else
                        CheckBox3.Checked = False
                    End If
                    CheckBox1.Checked = sets.sound
                    CheckBox2.Checked = sets.seite
                Case 2
                    Panel6.Visible = True
                    RadioButton3.Checked = True
                    ComboBox7.Items.Clear()
                    ' Fills in the three tribe names, basestr(7) to basestr(9). Clear has reset
                    ' the index to -1, so setting it to 0 raises ComboBox7_SelectedIndexChanged,
                    ' which fills the troop list.
                    ComboBox7.Items.AddRange({basestr(7), basestr(8), basestr(9)})
                    ComboBox7.SelectedIndex = 0
                Case 3
                    ' While this tool is selected, Timer3_Tick moves the page tour through
                    ' ListBox2.
                    Panel8.Visible = True
                    startTour()
                    lister()
                Case 4
                    Panel9.Visible = True
                    RadioButton5.Checked = True
                Case 5
                    Panel11.Visible = True
            End Select
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Try
            ' Saves the chosen language file in the current directory under its own name, which is
            ' where Form1_Load looks for sets.lan.
            My.Computer.Network.DownloadFile("http://updates.example/" & ComboBox9.Text, ComboBox9.Text, "", "", False, 500, True)
            sets.lan = ComboBox9.Text
            Panel10.Visible = False
            ' Saving and loading again shows the chosen language at once.
            Form1_FormClosing(Me, Nothing)
            Form1_Load(Me, EventArgs.Empty)
        Catch ex As Exception
            MsgBox("An unexpected Error occupied! " & ex.ToString)
        End Try
    End Sub

    Private Sub PictureBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox10.Click
        WebBrowser1.GoBack()
    End Sub

    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        WebBrowser1.GoForward()
    End Sub

    Private Sub PictureBox12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox12.Click
        WebBrowser1.Navigate(TextBox16.Text)
    End Sub

    Private Sub TextBox16_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        If e.KeyCode = Keys.Enter Then PictureBox12_Click(PictureBox12, EventArgs.Empty)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            ' The language is used from the next start; the side is applied at once.
            sets.lan = ComboBox4.Text
            ' An empty defacc means no default, and Form1_Load then selects the first server.
            sets.defacc = If(CheckBox3.Checked, ComboBox3.Text, "")
            sets.sound = CheckBox1.Checked
            sets.seite = CheckBox2.Checked
            switcher()
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    ' Seconds as h:mm:ss.
    Private Function Zeit(ByVal secs As Long) As String
        ' Hours are neither wrapped nor padded: 3725 gives 1:02:05 and 90000 gives 25:00:00. \
        ' binds tighter than Mod, so the middle part is (secs \ 60) Mod 60.
        Return (secs \ 3600) & ":" & Format(secs \ 60 Mod 60, "00") & ":" & Format(secs Mod 60, "00")
    End Function

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try
            ' A new name in ComboBox6 keeps the amounts in the cost list.
            If ComboBox6.Text <> "" And Not über.ContainsKey(ComboBox6.Text) Then
                über.Add(ComboBox6.Text, TextBox1.Text & "|" & TextBox2.Text & "|" & TextBox3.Text & "|" & TextBox4.Text)
                ComboBox6.Items.Add(ComboBox6.Text)
            End If
            Dim need As TextBox() = {TextBox1, TextBox2, TextBox3, TextBox4}
            Dim prod As TextBox() = {TextBox5, TextBox6, TextBox7, TextBox8}
            Dim wait As Label() = {Label10, Label11, Label12, Label13}
            Dim longest As Long = 0
            For i As Integer = 0 To 3
                ' The factor 3600 makes each production box a rate per hour, so the wait is need
                ' divided by production in hours, rounded up to whole seconds. 500 needed at 120
                ' an hour gives 15000 s, shown as 4:10:00. An empty box makes CDbl throw, and a
                ' production of 0 gives infinity, which CLng cannot hold.
                wait(i).Tag = CLng(Math.Ceiling(CDbl(need(i).Text) / CDbl(prod(i).Text) * 3600))
                wait(i).Text = Zeit(wait(i).Tag)
                longest = Math.Max(longest, wait(i).Tag)
            Next
            ' Label14 gets the longest of the four waits; Timer2_Tick stops when this one reaches
            ' 0.
            Label14.Tag = longest
            Label14.Text = Zeit(longest)
            Timer2.Start()
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try
            For Each l As Label In {Label10, Label11, Label12, Label13, Label14}
                ' Each tag holds the remaining seconds and drops by one per tick, never below 0.
                ' Label14 holds the largest value, so the others are already 0 when it ends.
                l.Tag = Math.Max(0, l.Tag - 1)
                l.Text = Zeit(l.Tag)
            Next
            If Label14.Tag = 0 Then
                Timer2.Stop()
                If CheckBox4.Checked Then My.Computer.Audio.Play(My.Resources.alarm05, AudioPlayMode.Background)
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        Try
            ' Loads the saved amounts scaled by NumericUpDown1: "100|80|60|20" with 3 gives 300,
            ' 240, 180 and 60. Val turns non-numbers into 0, and fewer than four parts throw.
            Dim amounts As String() = über(ComboBox6.SelectedItem).Split("|"c)
            Dim need As TextBox() = {TextBox1, TextBox2, TextBox3, TextBox4}
            For i As Integer = 0 To 3
                need(i).Text = Val(amounts(i)) * NumericUpDown1.Value
            Next
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        Try
            ' Ten troops a tribe, in the order of the tribes.
            CheckedListBox1.Items.Clear()
            ' Index 1 takes truppens(10) to truppens(19), so all three tribes need 30 entries.
            For i As Integer = ComboBox7.SelectedIndex * 10 To ComboBox7.SelectedIndex * 10 + 9
                CheckedListBox1.Items.Add(truppens(i))
            Next
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Try
            ' Computes the straight-line distance between (TextBox9, TextBox10) and (TextBox11,
            ' TextBox12), rounded to 2 places: (0, 0) to (3, 4) gives 5. Button6_Click reads the
            ' result from TextBox13.
            TextBox13.Text = Math.Round(Math.Sqrt((CDbl(TextBox11.Text) - CDbl(TextBox9.Text)) ^ 2 + (CDbl(TextBox12.Text) - CDbl(TextBox10.Text)) ^ 2), 2)
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            ' The slowest checked troop sets the speed (fields per hour).
            Dim speed As Double = CheckedListBox1.CheckedItems.Cast(Of String).Min(Function(t) CDbl(troopStats(t)(0)))
            ' 5 fields at speed 6 gives 3000 s, shown as 0:50:00. With no troop checked, the Min
            ' above throws and the message is shown.
            Dim secs As Long = Math.Round(CDbl(TextBox13.Text) / speed * 3600)
            TextBox14.Text = Zeit(secs)
            ' RadioButton4 doubles the time before it is added to the clock. Only the time of day
            ' is shown, without the date.
            TextBox15.Text = Now.AddSeconds(If(RadioButton4.Checked, 2 * secs, secs)).ToString("HH:mm:ss")
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Try
            ' Sums the second stat of the checked troops and multiplies by NumericUpDown3: stats
            ' 40 and 60 with 10 give 1000, and nothing checked gives 0.
            Label21.Text = CheckedListBox1.CheckedItems.Cast(Of String).Sum(Function(t) CLng(troopStats(t)(1))) * NumericUpDown3.Value
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        If e.KeyCode = Keys.Enter And TextBox17.Text <> "" Then
            ListBox2.Items.Add(TextBox17.Text)
            TextBox17.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Both lists share this handler, so sender is used late-bound. Delete removes the selected
    ''' entry. Enter in ListBox1 opens dorf1.php with the entry as its query on the current host,
    ''' which needs a page already loaded.
    ''' </summary>
    Private Sub ListBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown, ListBox2.KeyDown
        Try
            If sender.SelectedIndex < 0 Then Exit Sub
            If e.KeyCode = Keys.Delete Then sender.Items.RemoveAt(sender.SelectedIndex)
            If e.KeyCode = Keys.Enter And sender Is ListBox1 Then
                WebBrowser1.Navigate("http://" & WebBrowser1.Url.Host & "/dorf1.php?" & ListBox1.SelectedItem)
            End If
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Try
            ' Opens the entry as a path on the current host; Timer3_Tick moves the selection to
            ' step the tour on.
            If ListBox2.SelectedIndex >= 0 Then WebBrowser1.Navigate("http://" & WebBrowser1.Url.Host & "/" & ListBox2.SelectedItem)
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' The next page's DocumentCompleted starts the timer again.
        Timer3.Stop()
        If ComboBox1.SelectedIndex = 3 And ListBox2.Items.Count > 0 Then
            ' Wraps round: from the last entry, or from no selection (-1), it goes to index 0, and
            ' the change of selection opens that page.
            ListBox2.SelectedIndex = (ListBox2.SelectedIndex + 1) Mod ListBox2.Items.Count
        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Try
            ' Each countdown <span id="timerN">h:mm:ss</span> of the page becomes a checked alarm at its clock time.
            Dim parts As String() = WebBrowser1.DocumentText.Replace("<span id=""timer", Chr(2)).Split(Chr(2))
            ' Element 0 is the text before the first marker and is skipped. In each later part,
            ' the text after the first ">" and before the next "<" is the countdown. The part
            ' 1">1:05:30</span> gives 1, 5 and 30, that is 3930 s from now.
            For i As Integer = 1 To parts.Count - 1
                Dim t As String() = parts(i).Substring(parts(i).IndexOf(">") + 1).Split("<"c)(0).Split(":"c)
                ' Stored as yyyy-MM-dd HH:mm:ss text, which Timer4_Tick parses back; a countdown
                ' without three ":" parts throws.
                CheckedListBox2.SetItemChecked(CheckedListBox2.Items.Add(Now.AddSeconds(t(0) * 3600 + t(1) * 60 + t(2)).ToString("yyyy-MM-dd HH:mm:ss")), True)
            Next
            Timer4.Start()
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        Try
            ' Plays the embedded resource named by the selection in the background; the selection
            ' itself previews it, and Timer4_Tick reuses it for alarms.
            My.Computer.Audio.Play(My.Resources.ResourceManager.GetStream(ComboBox8.Text), AudioPlayMode.Background)
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim ofd As New OpenFileDialog
        If ofd.ShowDialog() = DialogResult.OK Then
            ' Timer4_Tick plays this file through AxWindowsMediaPlayer1 while RadioButton6 is
            ' checked.
            ownsound = ofd.FileName
            RadioButton6.Checked = True
        End If
    End Sub

    Private Sub CheckedListBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CheckedListBox2.KeyDown
        If e.KeyCode = Keys.Delete And CheckedListBox2.SelectedIndex >= 0 Then CheckedListBox2.Items.RemoveAt(CheckedListBox2.SelectedIndex)
    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Try
            For i As Integer = 0 To CheckedListBox2.Items.Count - 1
                ' An alarm fires once, because it is unchecked when due; the entry stays in the
                ' list until Delete removes it.
                If CheckedListBox2.GetItemChecked(i) AndAlso Date.Parse(CheckedListBox2.Items(i)) <= Now Then
                    CheckedListBox2.SetItemChecked(i, False)
                    If RadioButton6.Checked Then
                        AxWindowsMediaPlayer1.URL = ownsound
                    Else
                        ComboBox8_SelectedIndexChanged(ComboBox8, EventArgs.Empty)
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(basestr(26) & ex.ToString)
        End Try
    End Sub

End Class
