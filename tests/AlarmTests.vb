Imports Travian_Toolkit

''' <summary>
''' Runs in the window collection, which keeps these tests from running in parallel with each other;
''' together they check that alarms taken from the countdowns on the dorf1 page are listed, go off
''' on a tick and can be deleted.
''' </summary>
<Collection("window")>
Public Class AlarmTests
    <Fact>
    Public Sub CountdownsOfThePageGoOffAtTheirTimes()
        Prepare("English.lan")
        ' The server reads the timers each time it serves a page, so 0 must be in place while the
        ' window opens. It shows as 0:00:00, which makes that alarm due at once. The default is
        ' put back straight after, so later pages from Game show 90 seconds again.
        Game.Settings("timers") = "0,4000"
        Dim frm = Open()
        Game.Settings("timers") = "90,4000"
        Answers.Clear()
        frm.ComboBox1.SelectedIndex = 4
        frm.ComboBox8.SelectedIndex = 1
        frm.Button9.PerformClick()
        Assert.Equal({True, True}, {frm.CheckedListBox2.GetItemChecked(0), frm.CheckedListBox2.GetItemChecked(1)})
        ' The second timer counted 4000 seconds from Game.Started, so its alarm should be about
        ' Started plus 4000 s. The two-second range allows for whole-second rounding.
        Assert.InRange((Date.Parse(frm.CheckedListBox2.Items(1)) - Game.Started.AddSeconds(4000)).TotalSeconds, -2, 2)
        Assert.True(frm.Timer4.Enabled)
        Tick(frm.Timer4)
        Assert.Equal({False, True}, {frm.CheckedListBox2.GetItemChecked(0), frm.CheckedListBox2.GetItemChecked(1)})
        frm.CheckedListBox2.SelectedIndex = 0
        Press(frm.CheckedListBox2, Keys.Delete)
        Assert.Equal(1, frm.CheckedListBox2.Items.Count)
        Assert.Empty(Answers)
        frm.Close()
    End Sub
End Class
