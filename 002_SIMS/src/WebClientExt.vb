''' <summary>A WebClient that posts a MultipartFormBuilder body and returns the raw reply.</summary>
Public Class WebClientExt
    Inherits Net.WebClient

    Public Function UploadMultipart(ByVal url As String, ByVal method As String, ByVal builder As MultipartFormBuilder) As Byte()
        Headers(Net.HttpRequestHeader.ContentType) = builder.ContentType
        Return UploadData(url, method, builder.GetBytes())
    End Function
End Class
