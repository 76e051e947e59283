' Drives an Excel ribbon whose SMS actions depend on a shared login flag. Loading and logout
' disable the Tb action buttons, and a successful login enables them again. The send and
' delivery-report handlers first require an active workbook. The balance and mode handlers post to
' the configured server and accept only replies wrapped in marker tags. The send form lives in a
' field so repeated clicks reuse one window, while the other forms are created on each click.
#Region "Imports"
Imports Microsoft.Office.Interop
#End Region

Public Class Ribbon1
    ''' <summary>
    ''' Kept across clicks so the send handler can bring an open window forward instead of opening a
    ''' second one; it is replaced once disposed.
    ''' </summary>
    Dim sendSmsForm As New FrmSendSMS

    ''' <summary>
    ''' Starts with only Login usable, the same logged-out state that logout restores.
    ''' </summary>
    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        'disable controls
        btnTbSendSms.Enabled = False
        btnTbDr.Enabled = False
        btnTbGetBalance.Enabled = False
        btnTbModeSubmit.Enabled = False
        btnMbLogin.Enabled = True
        btnMbLogout.Enabled = False
    End Sub

    Private Sub btnMbLogin_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLogin.Click
        Dim LoginFORM As New FrmLogin
        Try
            ' ShowDialog blocks until the login form closes, so IsUserLoggedIn is read only after
            ' that form has had its chance to set it.
            LoginFORM.ShowDialog()
            LoginFORM.Dispose()

            If IsUserLoggedIn Then
                btnTbSendSms.Enabled = True
                btnTbDr.Enabled = True
                btnTbGetBalance.Enabled = True
                btnTbModeSubmit.Enabled = True
                btnMbLogin.Enabled = False
                btnMbLogout.Enabled = True
            End If
        Catch ex As Exception
            LoginFORM.Dispose()
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbSendSms_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbSendSms.Click, btnTbSendSms.Click
        ' A closed form is disposed and cannot be shown again, so a fresh instance replaces it
        ' before the Created check.
        If sendSmsForm.IsDisposed Then
            sendSmsForm = New FrmSendSMS()
        End If

        ' Created is true while the window is open; the click then only raises it and skips the
        ' login and workbook checks.
        If sendSmsForm.Created Then
            sendSmsForm.BringToFront()
            Exit Sub
        End If
        If Not IsUserLoggedIn Then
            Dim LoginFORM As New FrmLogin
            LoginFORM.ShowDialog()
            ' Cancelling or failing the login leaves the flag false, and the click ends here.
            If Not IsUserLoggedIn Then Exit Sub
        End If

        Try
            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("دفتر العمل غير موجود. رجاء التحقق", MsgBoxStyle.Critical, "sms-gateway.example")
                Exit Sub
            Else
                ' The form is shown before ExcelObj hands it the application object; on an
                ' exception the form is disposed, so the next click builds a new one.
                sendSmsForm.Show()
                sendSmsForm.ExcelObj(oApp)
            End If
        Catch ex As Exception
            sendSmsForm.Dispose()
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbDr_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbDr.Click, btnTbDr.Click
        Dim DR_Form As New FrmDR
        Try
            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("دفتر العمل غير موجود. رجاء التحقق", MsgBoxStyle.Critical, "sms-gateway.example")
                Exit Sub
            End If
            ' The application object must be passed before ShowDialog, because the modal call
            ' blocks until the form closes.
            DR_Form.ExcelObj(oApp)
            DR_Form.ShowDialog()
            DR_Form.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbGetBalance_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbGetBalance.Click, btnTbGetBalance.Click
        Dim LoginFORM As New FrmLogin
        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Try
            If Not IsUserLoggedIn Then
                LoginFORM.ShowDialog()
            End If
            If IsUserLoggedIn Then
                btnMbSendSms.Enabled = True
                btnMbDr.Enabled = True
                btnMbModeSubmit.Enabled = True
                btnMbGetBalance.Enabled = True
                btnMbLogin.Enabled = False
                btnMbLogout.Enabled = True
            Else
                Exit Sub
            End If
            Dim strPostData As String
            ' The user name is trimmed and sent as is, while the trimmed password is URL-encoded
            ' so that characters like & or = cannot split fields; user "u1" with password "a&b"
            ' gives "user=u1&passwd=a%26b".
            strPostData = "user=" & Trim(gstrSMSUserName)
            strPostData += "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            Dim strResp As String = oClsPostInfo.PostInfo("SMS_Excel_1/Get_Balance.asp", strPostData)
            ' A reply is accepted only if it starts with the opening tag and ends with the closing
            ' tag; an empty or short reply fails both comparisons and shows an error instead of a
            ' balance.
            If Mid(strResp, 1, Len("<SELVALIA>")) <> "<SELVALIA>" _
            Or Right(strResp, Len("</SELVALIA>")) <> "</SELVALIA>" Then
                MsgBox("حدث خطأ عند استرجاع رصيد الرسائل النصية", MsgBoxStyle.Critical, "sms-gateway.example")
                Exit Sub
            End If
            ' Both markers are stripped wherever they occur, so a reply of
            ' "<SELVALIA>150</SELVALIA>" shows as "150".
            strResp = Replace(strResp, "<SELVALIA>", "")
            strResp = Replace(strResp, "</SELVALIA>", "")
            MsgBox("رصيدك الائتماني هو: " & strResp, MsgBoxStyle.Information, "sms-gateway.example")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbModeSubmit_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbModeSubmit.Click, btnTbModeSubmit.Click
        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Try
            ' Posts an empty body, and this handler neither checks nor requires a login.
            Dim strResp As String = oClsPostInfo.PostInfo("SMS_Excel_1/Get_Modes.asp", "")

            If Mid(strResp, 1, Len("<SELVALIA>")) <> "<SELVALIA>" _
            Or Right(strResp, Len("</SELVALIA>")) <> "</SELVALIA>" Then
                MsgBox("حدث خطأ عند استرجاع طريقة التسليم", MsgBoxStyle.Critical, "sms-gateway.example")
                Exit Sub
            End If
            strResp = Replace(strResp, "<SELVALIA>", "")
            strResp = Replace(strResp, "</SELVALIA>", "")
            ' Stores the stripped mode list in the per-user VB settings store under application
            ' SelvaLiaExcel, section STARTUP, key MODES, overwriting any earlier value.
            SaveSetting("SelvaLiaExcel", "STARTUP", "MODES", strResp)
            MsgBox("تم تحميل خيار الحصول على رسائل الوضعية", MsgBoxStyle.Information, "sms-gateway.example")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbProxySet_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbProxySet.Click, btnTbProxySet.Click
        Dim ProxySettings As New FrmProxySettings
        Try
            ' Shown modeless, so each click opens another settings window.
            ProxySettings.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbIDemo_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbIDemo.Click
        ' Explorer hands the address to the system's default handler.
        Call Shell("explorer http://www.sms-gateway.example/Excel_Demos/excel-demo.swf", AppWinStyle.NormalFocus)
    End Sub

    Private Sub btnMbLogout_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbLogout.Click
        Try
            ' Clearing the credentials and the flag makes the send and balance handlers prompt for
            ' login again on their next click.
            gstrSMSUserName = ""
            gstrSMSPasswd = ""
            IsUserLoggedIn = False
            btnTbSendSms.Enabled = False
            btnTbDr.Enabled = False
            btnTbGetBalance.Enabled = False
            btnTbModeSubmit.Enabled = False
            btnMbLogin.Enabled = True
            btnMbLogout.Enabled = False
            MsgBox("تم تسجيل الخروج بنجاح")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnMbScheduler_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMbScheduler.Click
        Dim SchedulerForm As New frmScheduler
        Try
            ' Modeless like the proxy form, so each click opens a new scheduler window.
            SchedulerForm.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


End Class
