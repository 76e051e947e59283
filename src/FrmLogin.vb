' Login dialog that sends a username and password to a remote page by HTTP POST through
' ClsPostInfo, built from the global server and port. Each reply code maps to a message shown in a
' box. Only reply "000" stores the trimmed credentials in the globals and sets IsUserLoggedIn. The
' form disposes itself after a successful login, or when Cancel is pressed. Pressing Enter in the
' password box runs the same login handler.
Imports System.Web

Public Class FrmLogin

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click

        ' This is created before the Try, so an exception thrown while building it is not handled
        ' by the Catch below.
        Dim lobjSender As New ClsPostInfo(gstrServer, DralaRix.gintPort)
        Dim strMsg As String
        Dim strPostInfo As String
        Dim strResp As String
        Try
            ' A blank or whitespace-only field is cleared and focused, and the handler returns
            ' before any request is sent.
            If Trim(txtUsername.Text) = "" Then
                txtUsername.Text = ""
                txtUsername.Focus()
                MsgBox("رجاء إدخال اسم المستخدم", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            ElseIf Trim(txtPasswd.Text) = "" Then
                txtPasswd.Text = ""
                txtPasswd.Focus()
                MsgBox("رجاء إدخال كلمة المرور", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            ' Values are trimmed and then URL-encoded, so "a&b" is sent as "a%26b" and cannot
            ' split the form body.
            strPostInfo = "user=" & HttpUtility.UrlEncode(Trim(txtUsername.Text))
            strPostInfo = strPostInfo & "&passwd=" & HttpUtility.UrlEncode(Trim(txtPasswd.Text))
            Me.Cursor = Cursors.WaitCursor

            strResp = lobjSender.PostInfo("SMS_Excel_1/LoginCheck.asp", strPostInfo)

            ' The globals are cleared before the reply is checked, so any reply except "000"
            ' leaves the app logged out, even after an earlier success.
            gstrSMSUserName = ""
            gstrSMSPasswd = ""
            IsUserLoggedIn = False

            Select Case strResp
                Case "000"
                    strMsg = "تم تسجيل الدخول بنجاح"
                    gstrSMSUserName = Trim(txtUsername.Text)
                    gstrSMSPasswd = Trim(txtPasswd.Text)
                    IsUserLoggedIn = True
                Case "001"
                    strMsg = "رصيد غير كاف.  لا يوجد رصيد. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com  "
                Case "002"
                    strMsg = "اسم مستخدم غير صحيح "
                    txtUsername.Focus()
                    txtUsername.SelectionStart = 0
                    txtUsername.SelectionLength = Len(txtUsername.Text)
                Case "003"
                    strMsg = "كلمة مرور غير صحيحة "
                    txtPasswd.Focus()
                    txtPasswd.SelectionStart = 0
                    txtPasswd.SelectionLength = Len(txtPasswd.Text)
                Case "0110"
                    strMsg = "تم تجميد حسابكم"
                Case "<ERROR>"
                    strMsg = "حدث خطأ أثناء تسجيل الدخول إلى SelvaLia.com"
                Case Else
                    ' InStr returns a position, and any nonzero position counts as True; other
                    ' unknown replies are shown verbatim.
                    If InStr(strResp, "Unable to connect") Then
                        strMsg = "غير قادر على الاتصال. رجاء التحقق من اتصالك بشبكة الانترنت أو مراجعة اعدادات البروكسي (الوكيل)."
                    Else
                        strMsg = strResp
                    End If
            End Select

            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, vbInformation, "SelvaLia.com")

            ' Success is detected by matching the message text, so this literal must stay
            ' identical to the one set for "000".
            If strMsg = "تم تسجيل الدخول بنجاح" Then
                Me.Dispose()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(Err.Description, vbCritical, "SelvaLia.com")
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Dispose()
    End Sub

    Private Sub txtPasswd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPasswd.KeyPress
        ' Setting Handled stops the default handling of Enter; login then runs directly.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            SendKeys.Send("{TAB}")
            e.Handled = True
            cmdLogin_Click(Me, System.EventArgs.Empty)
        End If
    End Sub
End Class
