''' <summary>
''' A WebClient that sends text parts as a multipart form: AddFileData collects them and
''' UploadMultipartData posts them, replacing any Content-Type set beforehand, and returns the reply text.
''' </summary>
Public Class WebClient2
    Inherits WebClientExt

    Private ReadOnly parts As New MultipartFormBuilder

    Public Sub AddFileData(ByVal name As String, ByVal data As String)
        parts.AddBytes(name, Text.Encoding.UTF8.GetBytes(data))
    End Sub

    Public Function UploadMultipartData(ByVal url As String, ByVal method As String) As String
        Return Text.Encoding.UTF8.GetString(UploadMultipart(url, method, parts))
    End Function
End Class
