Imports DralaRix

Public Class GatewayJobTests
    <Fact>
    Public Sub ProxySettingsAreCheckedSavedAndShownAgain()
        Using addIn As New AddInDriver
            ' The proxy form stays open after the click returns, so the test drives it directly.
            ' The three saves hit, in turn, the blank-address check (a single space counts as
            ' blank), the non-numeric-port check and a good save.
            addIn.Click("btnTbProxySet")
            Dim form As Form = AddInDriver.OpenForm("FrmProxySettings")
            AddInDriver.Find(Of CheckBox)(form, "chkUseProxy").Checked = True
            AddInDriver.Find(Of TextBox)(form, "txtAddress").Text = " "
            AddInDriver.Find(Of Button)(form, "cmdSave").PerformClick()
            AddInDriver.Find(Of TextBox)(form, "txtAddress").Text = "proxy.example"
            AddInDriver.Find(Of TextBox)(form, "txtPort").Text = "80a"
            AddInDriver.Find(Of Button)(form, "cmdSave").PerformClick()
            ' After the rejected save, the port is still the one the driver stored, so a refused
            ' save writes nothing.
            Assert.Equal(CStr(addIn.Gateway.Port), GetSetting("SelvaLiaExcel", "PROXY", "Port"))
            AddInDriver.Find(Of TextBox)(form, "txtPort").Text = "3128"
            AddInDriver.Find(Of Button)(form, "cmdSave").PerformClick()

            Assert.Equal({"رجاء إدخال عنوان البروكسي (الوكيل)", "ينبغي أن يكون المنفذ عددي فقط", "تم حفظ إعدادات البروكسي (الوكيل)"}, addIn.Messages)
            ' Only the good save closes the form. Reopening it from the other proxy button shows
            ' the saved values. The next driver rewrites the proxy settings, so leaving them set
            ' to proxy.example does not affect later tests.
            Assert.True(form.IsDisposed)
            addIn.Click("btnMbProxySet")
            form = AddInDriver.OpenForm("FrmProxySettings")
            Assert.True(AddInDriver.Find(Of CheckBox)(form, "chkUseProxy").Checked)
            Assert.Equal("proxy.example", AddInDriver.Find(Of TextBox)(form, "txtAddress").Text)
            Assert.Equal("3128", AddInDriver.Find(Of TextBox)(form, "txtPort").Text)
        End Using
    End Sub

    <Fact>
    Public Sub LoginShowsEachReplyAndKeepsOnlyAGoodOne()
        Using addIn As New AddInDriver
            Dim tries = {({"", "pass123", "رجاء إدخال اسم المستخدم"}),
                         ({"ahmed", " ", "رجاء إدخال كلمة المرور"}),
                         ({"nobody", "pass123", "اسم مستخدم غير صحيح "}),
                         ({"ahmed", "wrong", "كلمة مرور غير صحيحة "}),
                         ({"empty", "pass123", "رصيد غير كاف.  لا يوجد رصيد. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com  "}),
                         ({"frozen", "pass123", "تم تجميد حسابكم"})}
            For Each attempt In tries
                addIn.OnLogin(attempt(0), attempt(1))
                addIn.Click("btnMbLogin")
                Assert.Equal(attempt(2), addIn.Messages.Last())
                Assert.False(IsUserLoggedIn)
            Next
            ' Only four requests reach the gateway, because an empty user name or a blank password
            ' is refused before anything is sent.
            Assert.Equal(4, addIn.Gateway.Requests.Count)

            addIn.LogIn()
            Assert.Equal("تم تسجيل الدخول بنجاح", addIn.Messages.Last())
            Assert.Equal("ahmed", gstrSMSUserName)

            ' Logout comes before the failing login because the login button is disabled while a
            ' user is logged in, and PerformClick does nothing on a disabled button.
            addIn.Gateway.Stop()
            addIn.OnLogin("ahmed", "pass123")
            addIn.Click("btnMbLogout")
            addIn.Click("btnMbLogin")
            Assert.Equal("غير قادر على الاتصال. رجاء التحقق من اتصالك بشبكة الانترنت أو مراجعة اعدادات البروكسي (الوكيل).", addIn.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub LogoutClearsTheCredentials()
        Using addIn As New AddInDriver
            addIn.LogIn()
            addIn.Click("btnMbLogout")
            Assert.Equal("تم تسجيل الخروج بنجاح", addIn.Messages.Last())
            Assert.False(IsUserLoggedIn)
            Assert.Equal("", gstrSMSUserName & gstrSMSPasswd)
            Assert.True(addIn.Button("btnMbLogin").Enabled)
            Assert.False(addIn.Button("btnMbLogout").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BalanceAsksForALoginFirst()
        Using addIn As New AddInDriver
            ' When nobody is logged in, the balance button first opens the login form. After the
            ' login it reports the account's balance of 100 and enables sending.
            addIn.OnLogin("ahmed", "pass123")
            addIn.Click("btnMbGetBalance")
            Assert.Equal({"تم تسجيل الدخول بنجاح", "رصيدك الائتماني هو: 100"}, addIn.Messages)
            Assert.True(addIn.Button("btnMbSendSms").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StatusModesAreSaved()
        Using addIn As New AddInDriver
            ' This works without a login. The modes fetched from the gateway are stored as
            ' code=text pairs joined by semicolons.
            addIn.Click("btnMbModeSubmit")
            Assert.Equal("تم تحميل خيار الحصول على رسائل الوضعية", addIn.Messages.Single())
            Assert.Equal("1=تم التسليم;2=بانتظار التسليم;3=فشل التسليم", GetSetting("SelvaLiaExcel", "STARTUP", "MODES"))
        End Using
    End Sub

    <Fact>
    Public Sub PostInfoReportsAnErrorStatusAndAFailedConnection()
        Using addIn As New AddInDriver
            ' Posts straight to the gateway, bypassing the ribbon.
            Dim poster As New ClsPostInfo(gstrServer, gintPort)
            ' A page the gateway does not know gives an error status, which PostInfo returns as
            ' "<ERROR>". Once the gateway has stopped, PostInfo returns the connection error's
            ' message instead of throwing.
            Assert.Equal("<ERROR>", poster.PostInfo("SMS_Excel_1/NoSuchPage.asp", ""))
            addIn.Gateway.Stop()
            Assert.Equal("Unable to connect to the remote server", poster.PostInfo("SMS_Excel_1/LoginCheck.asp", "user=ahmed"))
        End Using
    End Sub
End Class
