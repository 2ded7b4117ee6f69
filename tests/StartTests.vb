Imports Travian_Toolkit

''' <summary>
''' Checks the start of the program: words read from the language file, no update offered, the
''' language choice on a first run, and the updater resource that swaps in a downloaded program
''' file.
''' </summary>
<Collection("window")>
Public Class StartTests
    <Fact>
    Public Sub WordsComeFromTheLanguageFileAndNoUpdateIsOffered()
        Prepare("English.lan")
        Answers.Clear()
        Dim frm = Open()
        Assert.Equal("Toolkit", frm.Text)
        Assert.Equal("Server:", frm.Label6.Text)
        Assert.Equal("Fetch from game", frm.Button1.Text)
        Assert.Equal(7, frm.ComboBox1.Items.Count)
        Assert.Equal("Settings", frm.ComboBox1.Items(6))
        ' Game reports the program's own assembly version. Any update question would have been
        ' recorded in Answers, so an empty list shows none was asked.
        Assert.Empty(Answers)
        frm.Close()
    End Sub

    <Fact>
    Public Sub FirstRunDownloadsTheChosenLanguage()
        ' An empty name writes no einst.tkf, so the first-run panel is expected to list the .lan
        ' files that Game serves.
        Prepare("")
        Dim frm = Open()
        Assert.True(frm.Panel10.Visible)
        Assert.Equal({"English.lan", "Deutsch.lan"}, frm.ComboBox9.Items.Cast(Of String))
        frm.ComboBox9.SelectedItem = "Deutsch.lan"
        frm.Button11.PerformClick()
        Assert.False(frm.Panel10.Visible)
        ' Los and Kulturpunkte come from Deutsch.lan, showing that the chosen language is applied
        ' as soon as Button11 is clicked.
        Assert.Equal("Los", frm.Button3.Text)
        Assert.Equal("Kulturpunkte", frm.ComboBox1.Items(0))
        Assert.Contains("Deutsch.lan", File.ReadAllText("einst.tkf"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub UpdaterPutsTheDownloadInPlace()
        Dim folder = Path.Combine(Path.GetTempPath(), "upd" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, "upp.exe"), Travian_Toolkit.My.Resources.tkup)
        File.WriteAllText(Path.Combine(folder, "Traviankit.exe"), "old")
        File.WriteAllText(Path.Combine(folder, "TK_Up.ttk"), "new")
        ' The tkup resource runs under mono in a fresh folder. It must copy TK_Up.ttk over
        ' Traviankit.exe and delete it within 20 seconds.
        Dim run = Process.Start(New ProcessStartInfo("mono", "upp.exe") With {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardError = True})
        Assert.True(run.WaitForExit(20000))
        Assert.Equal("new", File.ReadAllText(Path.Combine(folder, "Traviankit.exe")))
        Assert.False(File.Exists(Path.Combine(folder, "TK_Up.ttk")))
    End Sub
End Class
