''' <summary>
''' Checks that the ribbon's login-only buttons stay disabled until a login while the proxy button
''' stays usable. It also checks that cancelling the login prompt raised by the send button opens no
''' send form. After LogIn, the login-only buttons enable, the login button disables and exactly one
''' message is recorded.
''' </summary>
Public Class RibbonTests
    <Fact>
    Public Sub ToolbarActionsWaitForALogin()
        Using addIn As New AddInDriver
            Dim loginOnly = {"btnTbSendSms", "btnTbDr", "btnTbGetBalance", "btnTbModeSubmit", "btnMbLogout"}
            Assert.All(loginOnly, Sub(name) Assert.False(addIn.Button(name).Enabled, name))
            Assert.True(addIn.Button("btnTbProxySet").Enabled)

            addIn.OnForm("FrmLogin", Sub(f) AddInDriver.Find(Of Button)(f, "cmdCancel").PerformClick())
            addIn.Click("btnMbSendSms")
            Assert.Null(AddInDriver.OpenForm("FrmSendSMS"))

            addIn.LogIn()

            Assert.All(loginOnly, Sub(name) Assert.True(addIn.Button(name).Enabled, name))
            Assert.False(addIn.Button("btnMbLogin").Enabled)
            Assert.Equal({"تم تسجيل الدخول بنجاح"}, addIn.Messages)
        End Using
    End Sub
End Class
