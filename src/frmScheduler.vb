''' <summary>
''' Lists the logged-in user's scheduled jobs from the gateway's Get_Schedulers.aspx: name, due time,
''' count of numbers and status.
''' </summary>
Public Class frmScheduler

    Private Sub frmScheduler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsUserLoggedIn Then
            Dim _dlgFrmLogin As New FrmLogin()
            _dlgFrmLogin.ShowDialog()
        End If
        If IsUserLoggedIn Then
            LoadSchedulers()
        Else
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub

    Private Sub LoadSchedulers()
        Try
            lvwSchedulers.Items.Clear()
            Dim strPostInfo As String = "user=" & Trim(gstrSMSUserName)
            strPostInfo = strPostInfo & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            Dim strResp As String = New ClsPostInfo(gstrServer, gintPort).PostInfo("SMS_Excel_1/Get_Schedulers.aspx", strPostInfo)

            Dim records As List(Of String()) = ClsPostInfo.ReplyRecords(strResp)
            If records Is Nothing Then
                MsgBox(ClsPostInfo.ReplyText(strResp, "حدث خطأ عند استرجاع المهام المجدولة"), MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            ElseIf records.Count = 0 Then
                MsgBox("لا توجد مهام مجدولة", MsgBoxStyle.Information, "SelvaLia.com")
            End If

            For Each fields As String() In records
                Select Case fields(3)
                    Case "Waiting"
                        fields(3) = "بانتظار الإرسال"
                    Case "Sent"
                        fields(3) = "تم الإرسال"
                    Case "Failed"
                        fields(3) = "فشل الإرسال"
                End Select
                lvwSchedulers.Items.Add(New ListViewItem(fields))
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        LoadSchedulers()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Dispose()
    End Sub
End Class
