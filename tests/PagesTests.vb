Imports Travian_Toolkit

''' <summary>
''' Checks the pages tool: village links of the current page listed as newdid queries, kept pages
''' stored in deflist.tkf with Chr(2) between entries, and a tour timer that opens the kept pages in
''' turn.
''' </summary>
<Collection("window")>
Public Class PagesTests
    <Fact>
    Public Sub VillagesOfThePageAreListedAndOpened()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 3
        ' Each page from Game links to dorf1.php?newdid= for every village, so the three default
        ' villages appear in their listed order.
        Assert.Equal({"newdid=101", "newdid=102", "newdid=103"}, frm.ListBox1.Items.Cast(Of String))
        frm.ListBox1.SelectedIndex = 1
        ' Entry 1 is newdid=102, which Game names North.
        Press(frm.ListBox1, Keys.Enter)
        Assert.Contains("<h1>North</h1>", frm.WebBrowser1.DocumentText)
        frm.Close()
    End Sub

    <Fact>
    Public Sub PagesAreKeptAndDeleted()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 3
        For Each page In {"dorf2.php", "build.php", "logout.php"}
            frm.TextBox17.Text = page
            Press(frm.TextBox17, Keys.Enter)
        Next
        ' Index 2 is logout.php, the last page added. Deleting it leaves the first two, which must
        ' be written to deflist.tkf when the window closes.
        frm.ListBox2.SelectedIndex = 2
        Press(frm.ListBox2, Keys.Delete)
        frm.Close()
        Assert.Equal("dorf2.php" & Chr(2) & "build.php", File.ReadAllText("deflist.tkf"))
        frm = Open()
        Assert.Equal({"dorf2.php", "build.php"}, frm.ListBox2.Items.Cast(Of String))
        frm.Close()
    End Sub

    <Fact>
    Public Sub TourOpensTheNextPageAndWraps()
        Prepare("English.lan")
        File.WriteAllText("deflist.tkf", "dorf2.php" & Chr(2) & "build.php")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 3
        Assert.True(frm.Timer3.Enabled)
        ' With two kept pages the tour goes dorf2, then build, and the third tick wraps back to
        ' dorf2. The timer stays on throughout.
        For Each page In {"/dorf2.php", "/build.php", "/dorf2.php"}
            Tick(frm.Timer3)
            Assert.Equal(page, frm.WebBrowser1.Url.AbsolutePath)
            Assert.True(frm.Timer3.Enabled)
        Next
        ' After leaving the pages tool, the next tick is expected to stop the timer without
        ' loading a page, so the browser stays on dorf2.php.
        frm.ComboBox1.SelectedIndex = 0
        Tick(frm.Timer3)
        Assert.Equal("/dorf2.php", frm.WebBrowser1.Url.AbsolutePath)
        Assert.False(frm.Timer3.Enabled)
        frm.Close()
    End Sub
End Class
