Imports System.IO
Imports System.Text

''' <summary>
''' Builds a multipart/form-data body: text fields and file parts, in the order they are added.
''' WebClientExt.UploadMultipart sends it.
''' </summary>
Public Class MultipartFormBuilder
    Public ReadOnly Boundary As String = "----SIMS" & DateTime.Now.Ticks.ToString("x")
    Private ReadOnly body As New MemoryStream

    Private Sub Write(ByVal text As String)
        Dim b As Byte() = Encoding.UTF8.GetBytes(text)
        body.Write(b, 0, b.Length)
    End Sub

    Public Sub AddField(ByVal name As String, ByVal value As String)
        Write("--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & name & """" & vbCrLf & vbCrLf & value & vbCrLf)
    End Sub

    ''' <summary>A file part, as a server reads it among its uploaded files.</summary>
    Public Sub AddBytes(ByVal name As String, ByVal data As Byte())
        Write("--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & name & """; filename=""" & name & """" & vbCrLf &
              "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
        body.Write(data, 0, data.Length)
        Write(vbCrLf)
    End Sub

    Public ReadOnly Property ContentType As String
        Get
            Return "multipart/form-data; boundary=" & Boundary
        End Get
    End Property

    Public Function GetBytes() As Byte()
        Dim ms As New MemoryStream
        body.WriteTo(ms)
        Dim last As Byte() = Encoding.UTF8.GetBytes("--" & Boundary & "--" & vbCrLf)
        ms.Write(last, 0, last.Length)
        Return ms.ToArray()
    End Function
End Class
