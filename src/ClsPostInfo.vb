Imports System.Net
Imports System.IO

''' <summary>
''' Posts form-encoded data to a page of the SMS gateway and returns the reply as text. The proxy
''' saved by FrmProxySettings is used when it is switched on.
''' </summary>
Public Class ClsPostInfo
    Private ReadOnly mstrServer As String
    Private ReadOnly mintPort As Integer

    Public Sub New(ByVal strServer As String, ByVal intPort As Integer)
        mstrServer = strServer
        mintPort = intPort
    End Sub

    ''' <summary>
    ''' Returns the reply body (UTF-8), "Unable to connect to the remote server" when the gateway or
    ''' proxy cannot be reached, and "&lt;ERROR&gt;" when the reply is an HTTP error status.
    ''' </summary>
    Public Function PostInfo(ByVal strPage As String, ByVal strPostData As String) As String
        Try
            Dim request As HttpWebRequest = WebRequest.Create("http://" & mstrServer & ":" & mintPort & "/" & strPage)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            If GetSetting("SelvaLiaExcel", "PROXY", "UseProxy", "False") = "True" Then
                request.Proxy = New WebProxy(GetSetting("SelvaLiaExcel", "PROXY", "Address", ""), CInt(GetSetting("SelvaLiaExcel", "PROXY", "Port", "0")))
            End If
            Dim body As Byte() = System.Text.Encoding.UTF8.GetBytes(strPostData)
            request.ContentLength = body.Length
            Using stream As Stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
            Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream(), System.Text.Encoding.UTF8)
                Return reader.ReadToEnd()
            End Using
        Catch ex As WebException When ex.Status = WebExceptionStatus.ProtocolError
            Return "<ERROR>"
        Catch ex As WebException When ex.Status = WebExceptionStatus.ConnectFailure OrElse ex.Status = WebExceptionStatus.NameResolutionFailure OrElse ex.Status = WebExceptionStatus.ProxyNameResolutionFailure
            Return "Unable to connect to the remote server"
        End Try
    End Function

    ''' <summary>
    ''' The text shown for a reply that carries no data: the gateway's codes as the send form shows
    ''' them, strErrorText for an HTTP error, anything else as received.
    ''' </summary>
    Public Shared Function ReplyText(ByVal strResp As String, ByVal strErrorText As String) As String
        Select Case strResp
            Case "001"
                Return "رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com"
            Case "002"
                Return "اسم مستخدم غير صحيح "
            Case "003"
                Return "كلمة مرور غير صحيحة "
            Case "0110"
                Return "تم تجميد حسابكم "
            Case "<ERROR>"
                Return strErrorText
            Case Else
                Return strResp
        End Select
    End Function

    ''' <summary>
    ''' Splits a "&lt;SELVALIA&gt;...&lt;/SELVALIA&gt;" list into records (each ended by Chr(127)) of
    ''' fields (split by Chr(1)). Any other reply gives Nothing.
    ''' </summary>
    Public Shared Function ReplyRecords(ByVal strResp As String) As List(Of String())
        If Not (strResp.StartsWith("<SELVALIA>") AndAlso strResp.EndsWith("</SELVALIA>")) Then Return Nothing
        strResp = Replace(Replace(strResp, "<SELVALIA>", ""), "</SELVALIA>", "")
        Return strResp.Split(New Char() {Chr(127)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(r) r.Split(Chr(1))).ToList()
    End Function
End Class
