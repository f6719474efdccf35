''' <summary>
''' Holds one catalog entry's fields as strings, empty when missing.
''' </summary>
Public Class AwUpdateInfo
	Public Id As String = ""
	Public Name As String = ""
	Public Version As String = ""
	Public Url As String = ""
	Public [Date] As String = ""
	Public Message As String = ""
End Class
