Imports System.Net

Namespace briteZoForms
    ''' <summary>
    ''' Tries the primary and the failover service URL and shows, for each, whether it answered.
    ''' </summary>
    Public Class talvilixConnectionTest
        Inherits talvilixPopup

        ''' <summary>
        ''' Set Url and FailoverUrl before calling TestConnection. An empty or Nothing value is
        ''' skipped rather than reported.
        ''' </summary>
        Public Property Url As String
        Public Property FailoverUrl As String
        ''' <summary>
        ''' Proxy is optional. When it is Nothing, or its GetProxy returns Nothing, the request
        ''' keeps its default proxy setting.
        ''' </summary>
        Public Property Proxy As fenmeVex.talvilixProxy

        Private ReadOnly txtResults As System.Windows.Forms.TextBox

        Public Sub New()
            MyBase.New()
            ClientSize = New Size(460, 220)
            Text = "{ConnectionTest}"
            Header = "{ConnectionTest}"
            txtResults = New System.Windows.Forms.TextBox With {
                .Name = "txtResults", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical,
                .Location = New Point(12, 36), .Size = New Size(436, 142),
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
            btnClose.Location = New Point(373, 188)
            Controls.Add(txtResults)
        End Sub

        ''' <summary>
        ''' Requests each URL that is set and writes one result line per URL.
        ''' </summary>
        Public Sub TestConnection()
            Dim lines As New List(Of String)
            ' Url is always tried before FailoverUrl, so its result line comes first. If both hold
            ' the same address, it is requested twice and gives two lines.
            For Each target As String In {Url, FailoverUrl}
                If Not String.IsNullOrEmpty(target) Then lines.Add(TestUrl(target))
            Next
            ' This message line appears only when both addresses are empty.
            If lines.Count = 0 Then lines.Add("No service address is set.")
            txtResults.Text = String.Join(Environment.NewLine, lines)
        End Sub

        Private Function TestUrl(target As String) As String
            ' The watch starts before the request is built, so the reported time covers creating
            ' the request and, on an error status, waiting for the error response.
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Try
                Dim request As HttpWebRequest = CType(WebRequest.Create(target), HttpWebRequest)
                request.Method = "GET"
                ' 15000 ms is a 15-second limit on GetResponse. A timeout ends in the general
                ' catch as a failed line.
                request.Timeout = 15000
                If Proxy IsNot Nothing Then
                    Dim webProxy As IWebProxy = Proxy.GetProxy()
                    If webProxy IsNot Nothing Then request.Proxy = webProxy
                End If
                Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                    Return String.Format("{0}: answered {1} ({2}) in {3} ms", target, CInt(response.StatusCode), response.StatusDescription, watch.ElapsedMilliseconds)
                End Using
            Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse
                Dim response As HttpWebResponse = CType(ex.Response, HttpWebResponse)
                Return String.Format("{0}: answered {1} ({2}) in {3} ms", target, CInt(response.StatusCode), response.StatusDescription, watch.ElapsedMilliseconds)
            Catch ex As Exception
                ' Any other exception gives a failed line with its message. This covers a timeout,
                ' an unknown host, a malformed address, or a scheme whose request is not an
                ' HttpWebRequest, which makes the cast throw.
                Return String.Format("{0}: failed: {1}", target, ex.Message)
            End Try
        End Function
    End Class
End Namespace
