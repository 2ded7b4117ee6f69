Imports Travian_Toolkit

''' <summary>
''' Checks the resources tool: waiting times worked out from eight text boxes and their countdown,
''' named costs saved and scaled by a count, removal of an empty cost list whatever the working
''' folder, and the error for missing production.
''' </summary>
<Collection("window")>
Public Class ResourceTests
    Private Function Tool1(ByVal ParamArray values As String()) As Form1
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 1
        ' The first four boxes hold amounts and the last four the matching amounts per hour, as
        ' the expected waits below show.
        Dim boxes = {frm.TextBox1, frm.TextBox2, frm.TextBox3, frm.TextBox4, frm.TextBox5, frm.TextBox6, frm.TextBox7, frm.TextBox8}
        For i = 0 To 7
            boxes(i).Text = values(i)
        Next
        Return frm
    End Function

    <Fact>
    Public Sub WaitsAreComputedAndCountDown()
        Dim frm = Tool1("1000", "500", "300", "0", "100", "200", "300", "50")
        frm.Button5.PerformClick()
        ' Each amount divided by its hourly value gives the wait: 1000/100 = 10 h, 500/200 = 2.5
        ' h, 300/300 = 1 h and 0/50 = 0. The fifth label shows the longest of these.
        Assert.Equal({"10:00:00", "2:30:00", "1:00:00", "0:00:00", "10:00:00"}, {frm.Label10.Text, frm.Label11.Text, frm.Label12.Text, frm.Label13.Text, frm.Label14.Text})
        Assert.True(frm.Timer2.Enabled)
        ' One tick takes a second off a running wait, while a wait already at zero stays at
        ' 0:00:00.
        Tick(frm.Timer2)
        Assert.Equal("9:59:59", frm.Label14.Text)
        Assert.Equal("0:00:00", frm.Label13.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub NamedCostsComeBackTimesTheCount()
        Dim frm = Tool1("100", "80", "30", "60", "10", "10", "10", "10")
        frm.ComboBox6.Text = "Barracks"
        frm.Button5.PerformClick()
        frm.Close()
        frm = Open()
        frm.ComboBox1.SelectedIndex = 1
        frm.NumericUpDown1.Value = 3
        frm.ComboBox6.SelectedItem = "Barracks"
        ' The costs saved under Barracks come back multiplied by the count of 3: 100, 80, 30 and
        ' 60 become 300, 240, 90 and 180.
        Assert.Equal({"300", "240", "90", "180"}, {frm.TextBox1.Text, frm.TextBox2.Text, frm.TextBox3.Text, frm.TextBox4.Text})
        frm.Close()
    End Sub

    <Fact>
    Public Sub AnEmptyCostListIsRemovedWhateverTheWorkingFolder()
        Prepare("English.lan")
        Dim frm = Open()
        ' The empty cost list lies in the program folder, but the working folder is then moved
        ' elsewhere. Closing must still remove the list without a message, while coks.tkf is
        ' expected in the new working folder.
        File.WriteAllText(Path.Combine(Dir(), "costlist.tkf"), "")
        Dim other = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "elsewhere")).FullName
        Directory.SetCurrentDirectory(other)
        Answers.Clear()
        frm.Close()
        Assert.Empty(Answers)
        Assert.False(File.Exists(Path.Combine(Dir(), "costlist.tkf")))
        Assert.True(File.Exists(Path.Combine(other, "coks.tkf")))
    End Sub

    <Theory>
    <InlineData("0")>
    <InlineData("")>
    Public Sub MissingProductionIsReported(ByVal production As String)
        ' The sixth box is the divisor for the second amount. Both 0 and an empty value must bring
        ' up the error message and leave the countdown timer off.
        Dim frm = Tool1("100", "100", "100", "100", "10", production, "10", "10")
        Answers.Clear()
        frm.Button5.PerformClick()
        Assert.Contains(Answers, Function(a) a.StartsWith("An error occurred: "))
        Assert.False(frm.Timer2.Enabled)
        frm.Close()
    End Sub
End Class
