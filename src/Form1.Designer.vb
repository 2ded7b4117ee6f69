Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents N1 As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents N2 As NumericUpDown
    Friend WithEvents Button1 As Button
    Friend WithEvents N3 As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Label6 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents Button3 As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents Button4 As Button
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents TextBox8 As TextBox
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents Timer2 As Timer
    Friend WithEvents Button5 As Button
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents PictureBox9 As PictureBox
    Friend WithEvents Label16 As Label

    Public Sub New()
        InitializeComponent()
    End Sub

    ' Places a control in its panel; a numeric text is the control's line in the language file.
    Private Sub Put(ByVal c As Control, ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, Optional ByVal text As String = "")
        c.SetBounds(x, y, w, c.Height)
        If text <> "" Then c.Text = text
        parent.Controls.Add(c)
    End Sub

    Private Sub InitializeComponent()
        ' Every WithEvents control and timer is created through its property, which wires its Handles.
        For Each f In GetType(Form1).GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
            If GetType(Control).IsAssignableFrom(f.PropertyType) OrElse f.PropertyType Is GetType(Timer) Then
                f.SetValue(Me, Activator.CreateInstance(f.PropertyType))
            End If
        Next
        SuspendLayout()
        Text = "Toolkit"
        ClientSize = New Size(1000, 700)
        Timer1.Interval = 10
        Timer2.Interval = 1000
        Timer3.Interval = 3000
        Timer4.Interval = 1000
        Panel1.Width = 216
        Panel1.Dock = DockStyle.Left
        Panel3.Dock = DockStyle.Right
        PictureBox2.SetBounds(216, 0, 12, 700)
        PictureBox2.BackgroundImageLayout = ImageLayout.Stretch
        PictureBox2.BackColor = Color.SteelBlue
        Controls.AddRange({PictureBox2, Panel3, Panel1})

        Put(Label6, Panel1, 4, 6, 200, "1")
        Put(ComboBox2, Panel1, 4, 24, 150)
        ComboBox2.Items.Add("game.example")
        Put(Button3, Panel1, 158, 23, 50, "2")
        Put(Label1, Panel1, 4, 52, 200, "3")
        Put(ComboBox1, Panel1, 4, 70, 204)
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        For Each p As Panel In {Panel2, Panel4, Panel5, Panel6, Panel8, Panel9, Panel11}
            Put(p, Panel1, 0, 100, 216)
            p.Height = 600
            p.Visible = False
        Next

        Put(Label2, Panel2, 4, 4, 200, "4")
        Put(Label4, Panel2, 4, 30, 120, "5")
        Put(N1, Panel2, 128, 28, 80)
        Put(Label5, Panel2, 4, 56, 120, "6")
        Put(N2, Panel2, 128, 54, 80)
        Put(Label3, Panel2, 4, 82, 120, "7")
        Put(N3, Panel2, 128, 80, 80)
        Put(Button1, Panel2, 4, 110, 204, "8")
        Put(Button2, Panel2, 4, 140, 204, "9")
        N1.Maximum = 100000000
        N2.Maximum = 100000000
        N3.Maximum = 1000

        Put(Label7, Panel4, 4, 4, 200, "10")
        Put(Label8, Panel4, 4, 30, 200, "11")
        Put(ComboBox4, Panel4, 4, 48, 204)
        Put(CheckBox3, Panel4, 4, 78, 200, "12")
        Put(ComboBox3, Panel4, 4, 102, 204)
        Put(CheckBox1, Panel4, 4, 132, 200, "13")
        Put(CheckBox2, Panel4, 4, 156, 200, "14")
        Put(Button4, Panel4, 4, 186, 204, "15")
        ComboBox4.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox3.DropDownStyle = ComboBoxStyle.DropDownList

        Put(Label9, Panel5, 4, 4, 208, "16")
        Dim row As Integer = 0
        For Each t As Control() In {New Control() {TextBox1, TextBox5, Label10}, New Control() {TextBox2, TextBox6, Label11}, New Control() {TextBox3, TextBox7, Label12}, New Control() {TextBox4, TextBox8, Label13}}
            Put(t(0), Panel5, 4, 40 + row * 26, 64)
            Put(t(1), Panel5, 72, 40 + row * 26, 64)
            Put(t(2), Panel5, 140, 42 + row * 26, 72)
            row += 1
        Next
        Put(Label14, Panel5, 140, 148, 72)
        Put(RadioButton1, Panel5, 4, 146, 130, "17")
        Put(Label15, Panel5, 4, 176, 200, "18")
        Put(ComboBox6, Panel5, 4, 194, 150)
        Put(NumericUpDown1, Panel5, 158, 194, 50)
        NumericUpDown1.Minimum = 1
        NumericUpDown1.Maximum = 1000
        Put(CheckBox4, Panel5, 4, 222, 200, "19")
        Put(Button5, Panel5, 4, 248, 204, "20")

        Put(Label16, Panel6, 4, 4, 200, "21")
        Put(Label17, Panel6, 4, 30, 80, "22")
        Put(TextBox9, Panel6, 88, 28, 56)
        Put(TextBox10, Panel6, 150, 28, 56)
        Put(Label18, Panel6, 4, 56, 80, "23")
        Put(TextBox11, Panel6, 88, 54, 56)
        Put(TextBox12, Panel6, 150, 54, 56)
        Put(Button8, Panel6, 4, 82, 100, "24")
        Put(TextBox13, Panel6, 108, 83, 100)
        Put(ComboBox7, Panel6, 4, 112, 204)
        ComboBox7.DropDownStyle = ComboBoxStyle.DropDownList
        Put(CheckedListBox1, Panel6, 4, 140, 204)
        CheckedListBox1.Height = 160
        CheckedListBox1.CheckOnClick = True
        Put(RadioButton3, Panel6, 4, 304, 100, "25")
        Put(RadioButton4, Panel6, 108, 304, 100, "26")
        Put(Button6, Panel6, 4, 330, 100, "27")
        Put(TextBox14, Panel6, 108, 331, 100)
        Put(TextBox15, Panel6, 108, 357, 100)
        Put(Label20, Panel6, 4, 388, 130, "28")
        Put(NumericUpDown3, Panel6, 138, 386, 70)
        NumericUpDown3.Maximum = 1000000
        Put(Button7, Panel6, 4, 414, 100, "29")
        Put(Label21, Panel6, 108, 418, 100)

        Put(Label22, Panel8, 4, 4, 200, "30")
        Put(Label23, Panel8, 4, 28, 200, "31")
        Put(ListBox1, Panel8, 4, 46, 204)
        Put(Label24, Panel8, 4, 150, 200, "32")
        Put(TextBox17, Panel8, 4, 168, 204)
        Put(ListBox2, Panel8, 4, 196, 204)

        Put(Label25, Panel9, 4, 4, 200, "33")
        Put(Button9, Panel9, 4, 28, 204, "34")
        Put(CheckedListBox2, Panel9, 4, 58, 204)
        CheckedListBox2.Height = 150
        Put(RadioButton5, Panel9, 4, 214, 200, "35")
        Put(ComboBox8, Panel9, 4, 240, 204)
        ComboBox8.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox8.Items.AddRange({"alarm05", "alarm15", "misc1_22", "Moo_Chris_He_43", "r"})
        Put(RadioButton6, Panel9, 4, 268, 200, "36")
        Put(Button10, Panel9, 4, 294, 204, "37")
        Put(AxWindowsMediaPlayer1, Panel9, 4, 324, 0)

        Put(Label27, Panel11, 4, 4, 200, "38")
        Put(Button12, Panel11, 4, 28, 204, "39")
        Put(Label28, Panel11, 4, 58, 204, "40")
        Put(Panel12, Panel11, 4, 80, 204)
        Panel12.Height = 400
        Panel12.AutoScroll = True

        WebBrowser1.Dock = DockStyle.Fill
        Panel3.Controls.Add(WebBrowser1)
        Panel7.Height = 28
        Panel7.Dock = DockStyle.Top
        Panel3.Controls.Add(Panel7)
        Put(PictureBox10, Panel7, 2, 2, 24, "")
        Put(PictureBox11, Panel7, 30, 2, 24, "")
        Put(TextBox16, Panel7, 58, 3, 600)
        Put(PictureBox12, Panel7, 662, 2, 24, "")
        For Each b In {PictureBox10, PictureBox11, PictureBox12}
            b.Height = 24
            b.BackColor = Color.Silver
        Next

        Panel10.SetBounds(0, 0, 1000, 700)
        Panel10.Visible = False
        Put(Label26, Panel10, 400, 300, 200, "Language:")
        Put(ComboBox9, Panel10, 400, 320, 200)
        Put(Button11, Panel10, 400, 350, 200, "OK")
        ComboBox9.DropDownStyle = ComboBoxStyle.DropDownList
        Controls.Add(Panel10)
        ResumeLayout()
    End Sub
End Class
