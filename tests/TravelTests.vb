Imports Travian_Toolkit

''' <summary>
''' Checks the travel tool: tribes listed only once however often the tool is opened, the distance
''' between two points, the travel time and arrival of the chosen troops, and what a number of
''' troops can carry.
''' </summary>
<Collection("window")>
Public Class TravelTests
    Private Function Tool2() As Form1
        Prepare("English.lan")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 2
        Return frm
    End Function

    <Fact>
    Public Sub TribesStandOnceAndListTheirTroops()
        Dim frm = Tool2()
        frm.ComboBox1.SelectedIndex = 0
        ' Leaving the tool and coming back must not add the three tribes a second time.
        frm.ComboBox1.SelectedIndex = 2
        Assert.Equal({"Romans", "Teutons", "Gauls"}, frm.ComboBox7.Items.Cast(Of String))
        frm.ComboBox7.SelectedIndex = 1
        Assert.Equal(10, frm.CheckedListBox1.Items.Count)
        Assert.Equal("Clubswinger", frm.CheckedListBox1.Items(0))
        frm.Close()
    End Sub

    <Fact>
    Public Sub DistanceTimeArrivalAndCarry()
        Dim frm = Tool2()
        frm.TextBox9.Text = "0" : frm.TextBox10.Text = "0" : frm.TextBox11.Text = "3" : frm.TextBox12.Text = "4"
        frm.Button8.PerformClick()
        ' From (0,0) to (3,4) the distance is the square root of 9 + 16, which is 5.
        Assert.Equal("5", frm.TextBox13.Text)
        frm.CheckedListBox1.SetItemChecked(0, True) ' Legionnaire, 6 fields an hour, carries 50
        frm.CheckedListBox1.SetItemChecked(3, True) ' Equites Legati, 16 fields an hour, carries 0
        frm.Button6.PerformClick()
        ' The slower of the two checked troops sets the time: 5 fields at 6 fields an hour is 50
        ' minutes, so arrival is about 3000 seconds away.
        Assert.Equal("0:50:00", frm.TextBox14.Text)
        Assert.InRange((Date.Parse(frm.TextBox15.Text) - Now).TotalSeconds, 2995, 3005)
        frm.RadioButton4.Checked = True
        frm.Button6.PerformClick()
        ' With RadioButton4 checked, the expected arrival is twice as far off, about 6000 seconds.
        Assert.InRange((Date.Parse(frm.TextBox15.Text) - Now).TotalSeconds, 5995, 6005)
        frm.NumericUpDown3.Value = 10
        frm.Button7.PerformClick()
        ' 10 troops times the Legionnaire's carry of 50, plus 0 for Equites Legati, give 500.
        Assert.Equal("500", frm.Label21.Text)
        frm.Close()
    End Sub
End Class
