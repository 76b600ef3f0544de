' Stand-in for the Windows shell's "Shell.Application" and its Internet Explorer windows, which
' do not exist off Windows; it has only what CarWebCheck calls. The open browser windows are the
' lines of IeWindows.txt in the program's folder, one address a line (file: or http:), the last
' line the front window; without the file there are no windows. A window is its address: it
' reads its page when first asked and again at Refresh2, and once its line has gone from the
' file it throws as a closed browser does.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Shell32

    <ProgId("Shell.Application")>
    Public Class Shell
        Public Function Windows() As ShellWindows
            Return New ShellWindows(OpenAddresses())
        End Function

        Friend Shared Function OpenAddresses() As List(Of String)
            Dim path As String = AppDomain.CurrentDomain.BaseDirectory & "IeWindows.txt"
            If Not File.Exists(path) Then Return New List(Of String)
            Return File.ReadAllLines(path).Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToList()
        End Function
    End Class

    Public Class ShellWindows
        Private ReadOnly Items As List(Of InternetExplorer)

        Friend Sub New(ByVal addresses As List(Of String))
            Items = addresses.Select(Function(a) New InternetExplorer(a)).ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As InternetExplorer
            Get
                Return Items(index)
            End Get
        End Property
    End Class

    Public Class InternetExplorer
        Private Doc As HTMLDocument

        Friend Sub New(ByVal address As String)
            LocationURL = address
        End Sub

        Public ReadOnly Property LocationURL As String

        Public ReadOnly Property HWND As Integer
            Get
                Return (LocationURL.GetHashCode() And &H7FFFFFFF) Or 1
            End Get
        End Property

        Public ReadOnly Property Busy As Boolean
            Get
                CheckOpen()
                Return False
            End Get
        End Property

        Public ReadOnly Property Document As HTMLDocument
            Get
                If Doc Is Nothing Then Doc = Load()
                Return Doc
            End Get
        End Property

        Public Sub Refresh2(ByVal level As Integer)
            CheckOpen()
            Doc = Load()
        End Sub

        Private Sub CheckOpen()
            If Not Shell.OpenAddresses().Contains(LocationURL) Then
                Throw New InvalidOperationException("The browser window " & LocationURL & " is closed.")
            End If
        End Sub

        Private Function Load() As HTMLDocument
            Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                Return New HTMLDocument(LocationURL, client.DownloadString(LocationURL))
            End Using
        End Function
    End Class

    Public Class HTMLDocument
        Private Const Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

        Public ReadOnly Property url As String
        Public ReadOnly Property title As String
        Public ReadOnly Property body As HTMLBody

        ' The text without tags, script or style, a line for each line of the source and each br
        ' and block element, entities decoded, blank lines left out, lines joined by CRLF.
        Friend Sub New(ByVal address As String, ByVal html As String)
            url = address
            title = WebUtility.HtmlDecode(Regex.Match(html, "<title[^>]*>(.*?)</title>", Opts).Groups(1).Value).Trim()
            Dim m As Match = Regex.Match(html, "<body[^>]*>(.*)</body>", Opts)
            Dim text As String = If(m.Success, m.Groups(1).Value, Regex.Replace(html, "<head[^>]*>.*?</head>", "", Opts))
            text = Regex.Replace(text, "<(script|style)\b.*?</\1\s*>|<!--.*?-->", "", Opts)
            text = Regex.Replace(text, "<br\b[^>]*>|</(p|div|h[1-6]|li|dt|dd|tr|table|ul|ol|dl|pre|blockquote|form|section|article|header|footer|nav)\s*>", vbLf, Opts)
            text = Regex.Replace(text, "<[^>]*>", "")
            Dim lines = text.Replace(vbCr, "").Split(ChrW(10)).Select(Function(s) WebUtility.HtmlDecode(s).Trim()).Where(Function(s) s <> "")
            body = New HTMLBody(String.Join(vbCrLf, lines))
        End Sub
    End Class

    Public Class HTMLBody
        Friend Sub New(ByVal text As String)
            innerText = text
        End Sub

        Public ReadOnly Property innerText As String
    End Class

End Namespace
