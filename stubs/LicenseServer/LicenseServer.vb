' Stand-in for the licence server that run.vb asks (its address is the setting LicenseServerURL).
' It answers App/Online.aspx with "Online" and refuses every registration (App/Instal.aspx) and
' every detaching (App/Deactivate.aspx) in the form run.vb reads: a first line without "true",
' then the message. As a program: LicenseServer PORT serves http://127.0.0.1:PORT/ until Enter.
Imports System.Net

Public Class LicenseServer
    Implements IDisposable

    Private ReadOnly m_Listener As New HttpListener

    Public Sub New(ByVal Port As Integer)
        m_Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        m_Listener.Start()
        m_Listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(ByVal Result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = m_Listener.EndGetContext(Result)
        Catch ex As Exception
            Return ' stopped
        End Try
        m_Listener.BeginGetContext(AddressOf Answer, Nothing)

        Dim page As String = context.Request.Url.AbsolutePath.ToLower()
        Dim text As String
        If page.EndsWith("/app/online.aspx") Then
            text = "Online"
        ElseIf page.EndsWith("/app/instal.aspx") Then
            text = "false" & vbCrLf & " This licence server registers no licence."
        ElseIf page.EndsWith("/app/deactivate.aspx") Then
            text = "false" & vbCrLf & " This licence server detaches no licence."
        Else
            context.Response.StatusCode = 404
            text = ""
        End If
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
        context.Response.ContentType = "text/plain; charset=utf-8"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Close()
    End Sub

    Public Shared Sub Main(ByVal Args As String())
        Using server As New LicenseServer(CInt(Args(0)))
            Console.WriteLine("Licence server stand-in on http://127.0.0.1:" & Args(0) & "/ (Enter ends it)")
            Console.ReadLine()
        End Using
    End Sub
End Class
