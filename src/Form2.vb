' The window that shows the culture point result (Form1.resultText).
Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}

    Public Sub New()
        Text = "Toolkit"
        ClientSize = New Size(420, 90)
        Controls.Add(Label1)
    End Sub

    Public Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Copied once when the window loads, so resultText must be set before the form is shown;
        ' later changes do not appear.
        Label1.Text = Form1.resultText
    End Sub
End Class
