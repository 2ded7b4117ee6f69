Imports Travian_Toolkit

''' <summary>
''' Drives the built-in browser against the in-memory game world: the address bar with back and
''' forward, saved accounts that each keep their own session cookie, and a typed server kept in the
''' list after the window is reopened.
''' </summary>
<Collection("window")>
Public Class BrowserTests
    <Fact>
    Public Sub AddressBarOpensAndWalksTheHistory()
        Prepare("English.lan")
        Dim frm = Open()
        ' In Game's default list, village 102 is North, and newdid makes it the active village. So
        ' North in the h1 shows the query reached the server.
        frm.TextBox16.Text = "game.example/build.php?newdid=102"
        Press(frm.TextBox16, Keys.Enter)
        Assert.Contains("<h1>North</h1>", frm.WebBrowser1.DocumentText)
        ' The first click is expected to return to the dorf1 page loaded at opening, and the
        ' second to go forward to build.php again.
        Click(frm.PictureBox10)
        Assert.Equal("/dorf1.php", frm.WebBrowser1.Url.AbsolutePath)
        Click(frm.PictureBox11)
        Assert.Equal("/build.php", frm.WebBrowser1.Url.AbsolutePath)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SavedAccountsComeBackAndSwitchTheSession()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 5
        frm.Button12.PerformClick()
        Dim first = frm.WebBrowser1.Document.Cookie
        ' With no sid cookie, Game hands out a new session, so the second saved account gets a
        ' different sid from the first.
        frm.WebBrowser1.Document.Cookie = ""
        frm.WebBrowser1.Navigate("game.example/dorf1.php")
        Dim second = frm.WebBrowser1.Document.Cookie
        frm.Button12.PerformClick()
        frm.Close()
        frm = Open()
        Assert.Equal(2, frm.Panel12.Controls.Count)
        Assert.Equal("game.example", frm.Panel12.Controls(1).Text)
        Click(frm.Panel12.Controls(0))
        ' Document.Cookie reads as sid=value, so Substring(4) drops the four characters of sid=
        ' and leaves the id that Game prints after player.
        Assert.Contains("player " & first.Substring(4) & "<", frm.WebBrowser1.DocumentText)
        Click(frm.Panel12.Controls(1))
        Assert.Equal(second, frm.WebBrowser1.Document.Cookie)
        Assert.Contains("player " & second.Substring(4) & "<", frm.WebBrowser1.DocumentText)
        frm.Close()
    End Sub

    <Fact>
    Public Sub KeptServerIsListedAfterARestart()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox2.Text = "other.example"
        ' The message box raised by Button3 is answered Yes. Reply is then set back to No, so
        ' message boxes in later tests get the default answer.
        Reply = DialogResult.Yes
        frm.Button3.PerformClick()
        Reply = DialogResult.No
        frm.Close()
        frm = Open()
        Assert.Contains("other.example", frm.ComboBox2.Items.Cast(Of String))
        frm.Close()
    End Sub
End Class
