Imports Travian_Toolkit

''' <summary>
''' Checks the culture-points tool: the values fetched from the game, the message shown for an
''' unknown session, and the next-village result shown in Form2.
''' </summary>
<Collection("window")>
Public Class CultureTests
    <Fact>
    Public Sub FetchFindsThePointsWhereOnlyTheFirstVillageHasAPalace()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 0
        frm.Button1.PerformClick()
        ' 2300 and 450 are Game's default points and perday. The server only shows them on the
        ' palace page (gid 26) of a village listed under palace, and by default that is village
        ' 101 alone.
        Assert.Equal(2300, frm.N1.Value)
        Assert.Equal(450, frm.N2.Value)
        Assert.Equal(4, frm.N3.Value)
        frm.Close()
    End Sub

    <Fact>
    Public Sub FetchWithAnUnknownSessionSaysSo()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 0
        ' Game has never issued this sid, so it answers with its login page instead of a village.
        ' The tool is expected to report that the user is not logged in.
        frm.WebBrowser1.Document.Cookie = "sid=unknown"
        Answers.Clear()
        frm.Button1.PerformClick()
        Assert.Contains(Answers, Function(a) a.Contains("You are not logged in."))
        frm.Close()
    End Sub

    <Fact>
    Public Sub NextVillageShowsEachResultInTheSameWindow()
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 0
        frm.N1.Value = 2000
        frm.N2.Value = 3000
        frm.N3.Value = 3
        frm.Button2.PerformClick()
        Dim result = Travian_Toolkit.My.MyProject.Forms.Form2
        ' At 3000 points a day, the 6000 points still needed take exactly 2 days, so the
        ' next-village date is two days from now.
        Assert.StartsWith("Points still needed: 6000 Time: 2d 0:0:0 Next village on: " & Now.AddDays(2).Day & "." & Now.AddDays(2).Month, result.Label1.Text)
        result.Close()
        frm.N2.Value = 6000
        frm.Button2.PerformClick()
        result = Travian_Toolkit.My.MyProject.Forms.Form2
        Assert.True(result.Visible)
        ' Raising the rate to 6000 a day halves the wait for the same 6000 points to 1 day. Form2
        ' must be shown again after it was closed.
        Assert.StartsWith("Points still needed: 6000 Time: 1d 0:0:0", result.Label1.Text)
        result.Close()
        frm.Close()
    End Sub
End Class
