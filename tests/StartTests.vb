Imports Travian_Toolkit

<Collection("window")>
Public Class StartTests
    <Fact>
    Public Sub WordsComeFromTheLanguageFile()
        Prepare("English.lan")
        Dim frm = Open()
        Assert.Equal("Toolkit", frm.Text)
        Assert.Equal("Server:", frm.Label6.Text)
        Assert.Equal("Fetch from game", frm.Button1.Text)
        Assert.Equal(7, frm.ComboBox1.Items.Count)
        Assert.Equal("Settings", frm.ComboBox1.Items(6))
        frm.Close()
    End Sub
End Class
