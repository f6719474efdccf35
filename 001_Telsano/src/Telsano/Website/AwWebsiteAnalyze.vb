' Crawls a website from a start address, fetching each page over HTTP and recording its status,
' headers, encoding, title and text as AwPageData records. ExecuteCollect resets state, then
' executeCollect_Sub recurses depth first: getPageData fetches a page, getLinkUrlList pulls
' absolute link addresses out of it, and getIsTarget filters them by scheme, trailing slash and
' extension. Links under the start site's authority are crawled further, while other links are
' recorded once without being followed. A CRLF-separated string of seen addresses prevents
' repeats, and the encoding found on one page becomes the first guess for the next fetch.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Net

Namespace Telsano.Website
    Public Class AwWebsiteAnalyze

        ''' <summary>
        ''' Separator for the address lists built as single strings; every entry is followed by it,
        ''' so a trailing empty item appears when they are split.
        ''' </summary>
        Private Const CRLF As String = Chr(13) & Chr(10)
        Private Const UNKNOWN As String = "Unknown"
        Private Const [ERROR] As String = "Error"

        Private _startUrl As String = ""
        Private _baseUrl As String = ""
        Private _requestedCancelCollect As Boolean = False
        ''' <summary>
        ''' Seen addresses, each ending in CRLF, so that searching for an address plus CRLF tests
        ''' whether it was already visited or recorded.
        ''' </summary>
        Private _collectedUrlList As String = ""
        Private _collectedPageCount As Integer = 0
        ''' <summary>
        ''' Carries the encoding found on the last collected target page into the next fetch as its
        ''' first guess.
        ''' </summary>
        Private _currentEnc As Encoding = Encoding.Default
        ''' <summary>
        ''' Stays Nothing while a crawl runs; during a crawl only the PageDataAdded event and
        ''' CollectedPageCount show progress.
        ''' </summary>
        Private _collectedPageDataArray() As AwPageData = Nothing
        Private _collectedPageDataCollection As New ArrayList()

        Private _targetExtensions() As String = Nothing
        Private _includeEndsWithSlash As Boolean = True
        Private _includeExternalDetailed As Boolean = True

        Public Event PageDataAdded As EventHandler
        Public Property TargetExtensions() As String()
            Get
                Return _targetExtensions
            End Get
            Set(ByVal nVal As String())
                _targetExtensions = nVal
            End Set
        End Property
        Public Property IncludeEndsWithSlash() As Boolean
            Get
                Return _includeEndsWithSlash
            End Get
            Set(ByVal nVal As Boolean)
                _includeEndsWithSlash = nVal
            End Set
        End Property
        Public Property IncludeExternalDetailed() As Boolean
            Get
                Return _includeExternalDetailed
            End Get
            Set(ByVal nVal As Boolean)
                _includeExternalDetailed = nVal
            End Set
        End Property
        Public ReadOnly Property CollectedPageDataArray() As AwPageData()
            Get
                Return _collectedPageDataArray
            End Get
        End Property
        Public ReadOnly Property CollectedPageCount() As Integer
            Get
                Return _collectedPageCount
            End Get
        End Property

        ''' <summary>
        ''' The array is built only after the whole recursion returns; an invalid start address
        ''' makes the Uri constructor throw before anything is fetched.
        ''' </summary>
        Public Sub ExecuteCollect(ByVal startUrl As String)

            ClearCollectedPageData()

            _startUrl = startUrl
            _requestedCancelCollect = False

            Dim startUri As New Uri(startUrl)
            _baseUrl = startUri.GetLeftPart(UriPartial.Authority) & "/"

            executeCollect_Sub(startUrl, "")

            _collectedPageDataArray = CType(_collectedPageDataCollection.ToArray(GetType(AwPageData)), AwPageData())

        End Sub
        ''' <summary>
        ''' Only sets a flag; it takes effect when executeCollect_Sub next checks it, at entry or
        ''' between links.
        ''' </summary>
        Public Sub CancelCollect()

            _requestedCancelCollect = True

        End Sub
        Public Sub ClearCollectedPageData()

            _collectedUrlList = ""
            _collectedPageCount = 0
            _collectedPageDataCollection.Clear()
            _collectedPageDataArray = Nothing
            _currentEnc = Encoding.Default

        End Sub
        ''' <summary>
        ''' linkSrcUrl is the page whose link led here, empty for the start page.
        ''' </summary>
        Private Sub executeCollect_Sub(ByVal url As String, _
                                       ByVal linkSrcUrl As String)

            ' Lets the Windows Forms message loop run, so a CancelCollect call from the user
            ' interface can be handled during a crawl on the same thread.
            Application.DoEvents()
            If _requestedCancelCollect Then Exit Sub

            Dim pageData As AwPageData = getPageData(url, _currentEnc)

            If getIsTarget(url) Then
                _currentEnc = pageData.Encoding
                pageData.LinkSrcUrl = linkSrcUrl
                _collectedPageDataCollection.Add(pageData)
                _collectedPageCount += 1
                ' Only the start page reaches this with an empty list; recursive calls get
                ' addresses already added at the point of recursion.
                If _collectedUrlList = "" Then _collectedUrlList = _collectedUrlList & url & CRLF
                RaiseEvent PageDataAdded(Me, New EventArgs())
            End If

            ' Relative links are resolved against the address the page was finally served from.
            Dim linkUrlList As String = getLinkUrlList(If(pageData.Redirected, pageData.ResponseUrl, url), pageData.ContentText)
            Dim linkUrlListArr() As String = Regex.Split(linkUrlList, CRLF)
            Dim linkUrl As String
            For Each linkUrl In linkUrlListArr
                If _requestedCancelCollect Then Exit For
                If getIsTarget(linkUrl) AndAlso _collectedUrlList.IndexOf(linkUrl & CRLF) = -1 Then
                    ' Internal links are marked seen before recursing so that pages linking back
                    ' to each other are not fetched again.
                    If linkUrl.StartsWith(_baseUrl) Then
                        _collectedUrlList = _collectedUrlList & linkUrl & CRLF
                        executeCollect_Sub(linkUrl, url)
                    Else
                        ' External links are recorded once and never searched for further links;
                        ' unless IncludeExternalDetailed is set, no request is made and the status
                        ' reads "Unknown".
                        Dim linkPageData As AwPageData
                        If _includeExternalDetailed Then
                            linkPageData = getPageData(linkUrl, _currentEnc)
                        Else
                            linkPageData = New AwPageData()
                            linkPageData.StatusDescription = UNKNOWN
                        End If
                        linkPageData.RequestedUrl = linkUrl
                        linkPageData.LinkSrcUrl = url
                        linkPageData.Internal = False
                        _collectedPageDataCollection.Add(linkPageData)
                        _collectedPageCount += 1
                        _collectedUrlList = _collectedUrlList & linkUrl & CRLF
                        RaiseEvent PageDataAdded(Me, New EventArgs())
                    End If
                End If
            Next linkUrl

        End Sub
        ''' <summary>
        ''' Returns a record in every case: StatusCode 0 with "Error" when the address is blank or
        ''' no HTTP response arrives, the server's code when it answers with an error, and full
        ''' details only for status OK.
        ''' </summary>
        Private Function getPageData(ByVal url As String, _
                                     ByVal enc As Encoding) As AwPageData

            Dim pageData As New AwPageData()
            pageData.RequestedUrl = url

            If url.Trim() = "" Then
                pageData.StatusCode = 0
                pageData.StatusDescription = [ERROR]
                Return pageData
            End If

            Dim httpReq As HttpWebRequest = CType(HttpWebRequest.Create(url), HttpWebRequest)
            Dim httpRes As HttpWebResponse = Nothing
            Try
                httpRes = CType(httpReq.GetResponse(), HttpWebResponse)
                If httpRes IsNot Nothing Then

                    pageData.StatusCode = httpRes.StatusCode
                    pageData.StatusDescription = httpRes.StatusDescription

                    If httpRes.StatusCode = HttpStatusCode.OK Then

                        pageData.ResponseUrl = httpRes.ResponseUri.AbsoluteUri
                        ' Redirects are followed by the request itself, so a differing ResponseUri
                        ' is how a redirect shows up.
                        If pageData.ResponseUrl <> url Then
                            pageData.Redirected = True
                        End If

                        pageData.LastModified = httpRes.Headers("Last-Modified")
                        If pageData.LastModified Is Nothing Then
                            pageData.LastModified = ""
                        End If

                        pageData.Date = httpRes.Headers("Date")
                        If pageData.Date Is Nothing Then
                            pageData.Date = ""
                        End If

                        Dim responseStream As Stream = httpRes.GetResponseStream()
                        ' The body is first decoded with the guessed encoding, which is enough to
                        ' read a meta charset declaration.
                        Dim strReader As New StreamReader(responseStream, enc)

                        pageData.ContentText = strReader.ReadToEnd()

                        Dim currentEnc As Encoding = enc
                        ' Both <meta charset="..."> and the http-equiv form are read. The value
                        ' runs up to the next double quote, so a charset in single quotes or with
                        ' later attributes may give a name GetEncoding rejects; the guess is kept then.
                        Dim charsetEncPtn As String = "(?i)(?<=<\s*meta\s+.*?charset\s*=\s*[\x22]?)[^\x22]+(?=.*?>)"
                        Dim charsetEncMatch As Match = Regex.Match(pageData.ContentText, charsetEncPtn)
                        If charsetEncMatch.Success Then
                            Try
                                currentEnc = Encoding.GetEncoding(charsetEncMatch.Value)
                            Catch
                            End Try
                        End If
                        pageData.Encoding = currentEnc

                        ' If the declared charset yields a different encoding object, the page is
                        ' requested again and decoded with it, because the first read may have
                        ' mangled characters.
                        If enc IsNot currentEnc Then
                            strReader.Close()
                            httpRes.Close()

                            httpReq = CType(HttpWebRequest.Create(url), HttpWebRequest)
                            httpRes = CType(httpReq.GetResponse(), HttpWebResponse)
                            responseStream = httpRes.GetResponseStream()

                            strReader = New StreamReader(responseStream, currentEnc)

                            pageData.ContentText = strReader.ReadToEnd()
                        End If

                        ' Takes the text of the first title element; when there is none,
                        ' Match.Value is an empty string.
                        Dim titlePtn As String = "(?i)(?<=<\s*title.*?>).*?(?=<\s*/\s*title\s*>)"
                        Dim titleMatch As Match = Regex.Match(pageData.ContentText, titlePtn)
                        pageData.Title = titleMatch.Value

                        strReader.Close()
                        responseStream.Close()

                    End If

                End If
                httpRes.Close()

            Catch ex As WebException
                ' HTTP error statuses such as 404 or 500 arrive here with a response, so their
                ' code and description are kept.
                httpRes = CType(ex.Response, HttpWebResponse)
                If httpRes IsNot Nothing Then
                    pageData.StatusCode = httpRes.StatusCode
                    pageData.StatusDescription = httpRes.StatusDescription
                    httpRes.Close()
                Else
                    pageData.StatusCode = 0
                    pageData.StatusDescription = [ERROR]
                End If
            Catch ex As IOException
                ' Reading the body failed, for example on a dropped connection.
                If httpRes IsNot Nothing Then httpRes.Close()
                pageData.StatusCode = 0
                pageData.StatusDescription = [ERROR]
            End Try

            Return pageData

        End Function
        ''' <summary>
        ''' Returns absolute addresses, each followed by CRLF, for the href values of anchor tags;
        ''' surrounding quotes and spaces are trimmed.
        ''' </summary>
        Private Function getLinkUrlList(ByVal url As String, _
                                        ByVal pageText As String) As String

            Dim linkUrlList As String = ""

            Dim linkTagPtn As String = "(?i)(?<=<.*?a\s+href\s*=\s*)[\x22]?\s*\S+?\s*[\x22]?(?=(\s+\S+?)*?>)"
            Dim linkTagMatches As MatchCollection = Regex.Matches(pageText, linkTagPtn)
            Dim linkTagMatch As Match
            For Each linkTagMatch In linkTagMatches
                Dim linkUrl As String = linkTagMatch.Value.Trim(""""c)
                linkUrl = linkUrl.Trim()

                ' url is the address the page was served from, so relative links resolve correctly
                ' after a redirect.
                Dim baseUri As New Uri(url)
                ' A link that makes no valid address is skipped.
                Dim fullUri As Uri = Nothing
                If Not Uri.TryCreate(baseUri, linkUrl, fullUri) Then Continue For
                Dim fullUrl As String = fullUri.GetLeftPart(UriPartial.Query)
                linkUrlList = linkUrlList & fullUrl & CRLF
            Next linkTagMatch

            Return linkUrlList

        End Function
        Private Function getIsTarget(ByVal url As String) As Boolean

            Dim isTarget As Boolean = False

            If url.StartsWith("http://") Then

                If url.EndsWith("/") Then
                    isTarget = _includeEndsWithSlash
                Else
                    Dim targetUri As New Uri(url)
                    Dim pagePath As String = targetUri.GetLeftPart(UriPartial.Path)

                    If _targetExtensions IsNot Nothing Then
                        Dim extension As String
                        For Each extension In _targetExtensions
                            If Path.GetExtension(pagePath) = "." & extension Then
                                isTarget = True
                                Exit For
                            End If
                        Next extension
                    End If
                End If

            Else
                isTarget = False
            End If

            Return isTarget

        End Function

    End Class

    ''' <summary>
    ''' One crawled address; fields keep their defaults for anything the fetch did not reach.
    ''' </summary>
    Public Class AwPageData

        Public RequestedUrl As String = ""
        Public ResponseUrl As String = ""
        Public LinkSrcUrl As String = ""
        ''' <summary>
        ''' True for pages under the start site's authority; set False for links recorded but not
        ''' followed.
        ''' </summary>
        Public Internal As Boolean = True
        Public Redirected As Boolean = False
        ''' <summary>
        ''' Raw header text, left empty when the server sends no such header.
        ''' </summary>
        Public LastModified As String = ""
        Public [Date] As String = ""
        ''' <summary>
        ''' 0 means no HTTP response was obtained.
        ''' </summary>
        Public StatusCode As HttpStatusCode = 0
        Public StatusDescription As String = ""
        Public Encoding As Encoding = Encoding.Default
        Public ContentText As String = ""
        Public Title As String = ""

    End Class
End Namespace
