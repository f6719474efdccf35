' Checks a remote XML catalog for a newer release of an assembly and reports the result in message
' boxes. Either constructor downloads the catalog right away over HTTP or HTTPS. It binds the
' first element's namespace to the prefix ns so that XPath queries can find namespaced elements.
' GetUpdateInfo finds the id element with the given text and copies its sibling fields into an
' AwUpdateInfo. ExecuteUpdateCheck compares that version with the assembly version and, when the
' catalog version is newer and has a URL, offers to open the download page.
Imports System.Reflection
Imports System.Diagnostics
Imports System.Text
Imports System.Net
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms

Public Class AwUpdateCheck

	' データフォーマットのノード名
	Private Class nodeName
		''' <summary>
		''' These names are matched against the Name of each sibling of the matched id element.
		''' </summary>
		Public Const Id As String = "id"
		Public Const Name As String = "name"
		Public Const Version As String = "version"
		Public Const Url As String = "url"
		Public Const [Date] As String = "date"
		Public Const Message As String = "message"
	End Class

	' プロパティ
	Private _executingAssembly As Assembly
	Private _dataFileUrl As String
	Private _dataFileEncoding As Encoding

	' 内部変数。race-condition があるわけではないので mutex などは無し
	Private _dataFileXmlDocument As XmlDocument = New XmlDocument
	''' <summary>
	''' Stays Nothing unless loading succeeds; GetUpdateInfo checks for an empty document before
	''' using it.
	''' </summary>
	Private _dataFileNsmgr As XmlNamespaceManager
	Private _dataFileNsPrefix As String = "ns"


	Public Sub New( ByVal executingAssembly As Assembly, _
					ByVal dataFileUrl As String, _
					ByVal dataFileEncoding As Encoding )
		Me._executingAssembly = executingAssembly
		Me._dataFileUrl = dataFileUrl
		Me._dataFileEncoding = dataFileEncoding
		loadDataFile()
	End Sub


	Public Sub New( ByVal dataFileUrl As String, _
					ByVal dataFileEncoding As Encoding )
		' GetExecutingAssembly gives the assembly that contains this class, so this library's
		' version is the one compared.
		Me._executingAssembly = Assembly.GetExecutingAssembly()
		Me._dataFileUrl = dataFileUrl
		Me._dataFileEncoding = dataFileEncoding
		loadDataFile()
	End Sub


	Public Function GetUpdateInfo( ByVal id As String ) As AwUpdateInfo

		Dim updateInfo As New AwUpdateInfo
		' An empty document means loading failed or the URL was not HTTP, so all fields come back
		' empty.
		If Me._dataFileXmlDocument.InnerXml = "" Then Return updateInfo

		' For id app1 the query is //ns:id[text()='app1'], which takes the first id element whose
		' text equals it exactly.
		Dim xmlQueryString As String = "//" + _dataFileNsPrefix + ":id[text()='" + id + "']"
		Dim xmlNode As XmlNode = Me._dataFileXmlDocument.SelectSingleNode( xmlQueryString, Me._dataFileNsmgr )
		If xmlNode Is Nothing Then Return updateInfo
		updateInfo.Id = id

		' The other fields are siblings of the id element, so their shared parent is scanned.
		xmlNode = xmlNode.ParentNode
		For Each xmlNodeChild As XmlNode In xmlNode.ChildNodes
			Select Case xmlNodeChild.Name
				Case nodeName.Name
					updateInfo.Name = xmlNodeChild.InnerText
				Case nodeName.Version
					updateInfo.Version = xmlNodeChild.InnerText
				Case nodeName.Url
					updateInfo.Url = xmlNodeChild.InnerText
				Case nodeName.Date
					updateInfo.Date = xmlNodeChild.InnerText
				Case nodeName.Message
					updateInfo.Message = xmlNodeChild.InnerText
			End Select
		Next

		Return updateInfo

	End Function

	Public Sub ExecuteUpdateCheck( ByVal id As String )

		Dim updateInfo As AwUpdateInfo = GetUpdateInfo( id )

		Dim title As String
		If Not updateInfo.Name = "" Then
			title = updateInfo.Name
		Else
			title = "確認"
		End If

		Try

			Dim executingAssemblyVersion As Version = _executingAssembly.GetName().Version
			' An empty or malformed version string throws here, so a failed download ends in the
			' cannot-get-information message.
			Dim updateInfoVersion As Version = New Version( updateInfo.Version )
			Dim versionComp As Integer = executingAssemblyVersion.CompareTo( updateInfoVersion )

			If 0 <= versionComp Then
				' 現在のバージョンのほうが新しい。又は同じ
				Dim messageCurrentIsLatest As String = _
					"このソフトウェアは最新版です。    "
				MessageBox.Show( messageCurrentIsLatest, title, _
								 MessageBoxButtons.OK, MessageBoxIcon.Information )
				Return
			End If

			' アップデート版は現在のバージョンよりも新しい
			Dim messageNewVersionExists As String = _
				"このソフトウェアはアップデートされました。    "
			messageNewVersionExists = messageNewVersionExists + Environment.NewLine
			messageNewVersionExists = messageNewVersionExists + Environment.NewLine
			messageNewVersionExists = messageNewVersionExists + "最新版のバージョン： " + updateInfoVersion.ToString()
			messageNewVersionExists = messageNewVersionExists + Environment.NewLine
			messageNewVersionExists = messageNewVersionExists + "アップデート日付： " + updateInfo.Date
			If Not updateInfo.Message = "" Then
				messageNewVersionExists += Environment.NewLine
				messageNewVersionExists += Environment.NewLine
				messageNewVersionExists += updateInfo.Message
			End If
			If Not updateInfo.Url = "" Then
				' Url掲載はバージョンアップのためのダウンロードサイトが存在
				messageNewVersionExists = messageNewVersionExists + Environment.NewLine
				messageNewVersionExists = messageNewVersionExists + Environment.NewLine
				messageNewVersionExists = messageNewVersionExists + "ダウンロードしますか?    "
				Dim dResult As DialogResult = _
					MessageBox.Show(messageNewVersionExists, _
									title, _
					 				MessageBoxButtons.YesNo, _
									MessageBoxIcon.Information)
				If dResult = DialogResult.Yes Then
					Try
						Dim downloadUri As Uri = Nothing
						' Only absolute http or https addresses are passed to Process.Start;
						' anything else is silently skipped.
						If Uri.TryCreate(updateInfo.Url, UriKind.Absolute, downloadUri) _
						AndAlso (downloadUri.Scheme = Uri.UriSchemeHttp _
						OrElse downloadUri.Scheme = Uri.UriSchemeHttps) Then
							Process.Start(downloadUri.AbsoluteUri)
						End If
					Catch
					End Try
				End If
			Else
				MessageBox.Show( messageNewVersionExists, _
								 title, _
		 						 MessageBoxButtons.OK, _
								 MessageBoxIcon.Information)
			End If

		Catch
			Dim messageCannotConnect As String = _
				"アップデート情報を取得できませんでした。    "
			MessageBox.Show( messageCannotConnect, "確認", _
							 MessageBoxButtons.OK, MessageBoxIcon.Information )
		End Try

	End Sub

	Private Sub loadDataFile()

		' Non-web URLs leave the document empty without a request.
		If Not (Me._dataFileUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) _
		OrElse Me._dataFileUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase)) Then Return

		Dim request As HttpWebRequest = CType( System.Net.WebRequest.Create( Me._dataFileUrl ), HttpWebRequest )
		Dim response As HttpWebResponse = Nothing
		Try
			response = CType( request.GetResponse(), HttpWebResponse )
			If Not response Is Nothing _
			AndAlso response.StatusCode = HttpStatusCode.OK Then
				Dim responseStream As Stream = response.GetResponseStream()
				Dim streamReader As New StreamReader( responseStream, Me._dataFileEncoding )
				Dim dataFileXmlString As String = streamReader.ReadToEnd()
				Me._dataFileXmlDocument.LoadXml( dataFileXmlString )
				' The first element matched is the root, and its namespace becomes the prefix
				' binding.
				Dim firstNode = Me._dataFileXmlDocument.SelectSingleNode("//*")
				Me._dataFileNsmgr = New XmlNamespaceManager( Me._dataFileXmlDocument.NameTable )
				Me._dataFileNsmgr.AddNamespace( Me._dataFileNsPrefix, firstNode.NamespaceURI )
				streamReader.Close()
				streamReader = Nothing
				responseStream.Close()
				responseStream = Nothing
			End If
			response.Close()
			response = Nothing
		Catch
			If Not response Is Nothing Then response.Close()
		End Try
	End Sub

End Class
