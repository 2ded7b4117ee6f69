' Stand-in for the Windows Forms WebBrowser control, which has no browser engine under Mono.
' It fetches a page with HttpWebRequest, keeps the session cookie, shows the page's text and
' raises DocumentCompleted, so the program's code runs unchanged against the game pages.
Imports System.IO
Imports System.Net

Public Class WebBrowser
    Inherits TextBox

    Public Class HtmlDocument
        Public Property Cookie As String = ""
    End Class

    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
    ''' <summary>
    ''' Never Nothing here, so the wait loop in Form1_Load ends at once; the real control's Document
    ''' stays Nothing until a page has loaded.
    ''' </summary>
    Public ReadOnly Property Document As New HtmlDocument
    ''' <summary>
    ''' Setting Url here only stores it, while setting the real control's Url navigates to that
    ''' address.
    ''' </summary>
    Public Property Url As Uri
    Private history As New List(Of String)
    Private place As Integer = -1

    Public Sub New()
        Multiline = True
        Me.ReadOnly = True
        ScrollBars = System.Windows.Forms.ScrollBars.Both
    End Sub

    Public Property DocumentText As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            ' The page source is shown as plain text, where the real control renders the HTML it
            ' is given.
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' Runs synchronously here, so DocumentCompleted is raised before Navigate returns; the real
    ''' control loads the page asynchronously and raises the event later.
    ''' </summary>
    Public Sub Navigate(ByVal address As String)
        history.RemoveRange(place + 1, history.Count - place - 1)
        history.Add(address)
        place += 1
        Load(address)
    End Sub

    Public Sub GoBack()
        If place > 0 Then place -= 1 : Load(history(place))
    End Sub

    Public Sub GoForward()
        If place < history.Count - 1 Then place += 1 : Load(history(place))
    End Sub

    Private Sub Load(ByVal address As String)
        If Not address.Contains("://") Then address = "http://" & address
        Try
            Url = New Uri(address)
            Dim request As HttpWebRequest = WebRequest.Create(Url)
            request.Timeout = 15000
            request.Headers.Add(HttpRequestHeader.Cookie, Document.Cookie)
            Using response As HttpWebResponse = request.GetResponse()
                For Each c In If(response.Headers.GetValues("Set-Cookie"), {})
                    Dim pair = c.Split(";"c)(0).Trim()
                    Dim name = pair.Split("="c)(0)
                    Dim kept = Document.Cookie.Split(";"c).Select(Function(x) x.Trim()).Where(Function(x) x <> "" AndAlso x.Split("="c)(0) <> name)
                    Document.Cookie = String.Join("; ", kept.Concat({pair}))
                Next
                DocumentText = New StreamReader(response.GetResponseStream()).ReadToEnd()
            End Using
        Catch ex As Exception
            DocumentText = ex.Message
        End Try
        RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(Url))
    End Sub
End Class
