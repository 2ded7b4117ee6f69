Imports Travian_Toolkit

''' <summary>
''' Checks settings that last across a restart: the side of the tool panel and the default server
''' opened at start. It also checks that the panel slides shut and open again on either side.
''' </summary>
<Collection("window")>
Public Class SettingsTests
    <Fact>
    Public Sub SideAndDefaultServerHoldAfterARestart()
        Prepare("English.lan")
        File.WriteAllText("def.tkf", "other.example")
        Dim frm = Open()
        frm.ComboBox1.SelectedIndex = 6
        Assert.Equal("English.lan", frm.ComboBox4.SelectedItem)
        frm.CheckBox3.Checked = True
        frm.ComboBox3.SelectedItem = "other.example"
        frm.CheckBox2.Checked = False
        frm.Button4.PerformClick()
        Assert.Equal(DockStyle.Right, frm.Panel1.Dock)
        frm.Close()
        frm = Open()
        Assert.Equal(DockStyle.Right, frm.Panel1.Dock)
        Assert.Equal("other.example", frm.WebBrowser1.Url.Host)
        frm.Close()
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ToolPanelSlidesShutAndOpen(ByVal left As Boolean)
        ' The left flag goes into einst.tkf through Prepare's seite argument, so the slide is
        ' tried from both sides.
        Prepare("English.lan", left)
        Dim frm = Open()
        ' The panel should slide shut to width 0 and then back to 216. The loop pumps messages
        ' until Timer1 stops, for at most 10 seconds, and one pixel of slack is allowed.
        For Each wanted In {0, 216}
            Click(frm.PictureBox2)
            Dim until = Now.AddSeconds(10)
            While frm.Timer1.Enabled And Now < until
                Application.DoEvents()
            End While
            Assert.InRange(frm.Panel1.Width, wanted, wanted + 1)
        Next
        frm.Close()
    End Sub
End Class
