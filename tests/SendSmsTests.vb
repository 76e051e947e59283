Imports System.Reflection

Public Class SendSmsTests
    ''' <summary>
    ''' Sheet rows as CSV. Row 1 is the header, so Ali is sheet row 2, Sara row 3, Omar row 4, the
    ''' non-numeric mobile "abc" row 5 and Lina row 6. The tests below choose rows by these sheet
    ''' numbers and rely on row 5 producing no message.
    ''' </summary>
    Private Shared ReadOnly Rows As String() = {"Mobile,Name", "966501111111,Ali", "966502222222,Sara", "966503333333,Omar", "abc,Bad", "966505555555,Lina"}
    ''' <summary>
    ''' Set by OpenSendForm and read by Ctl, so OpenSendForm must run before any Ctl lookup. A
    ''' second OpenSendForm call replaces it with the newly opened form.
    ''' </summary>
    Private form As Form

    Private Function OpenSendForm(ByVal addIn As AddInDriver) As Form
        ' Logs in only when nobody is logged in yet, so a test that calls LogIn itself before
        ' opening the form does not log in twice.
        If Not DralaRix.IsUserLoggedIn Then addIn.LogIn()
        addIn.Click("btnTbSendSms")
        form = AddInDriver.OpenForm("FrmSendSMS")
        Return form
    End Function

    ''' <summary>
    ''' Looks a control up by name on the form last opened by OpenSendForm.
    ''' </summary>
    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        Return AddInDriver.Find(Of T)(form, name)
    End Function

    ''' <summary>
    ''' Fills the message and the row range, then clicks send. The default range of rows 2 to 3
    ''' selects the Ali and Sara rows.
    ''' </summary>
    Private Sub Send(ByVal message As String, Optional ByVal startRow As String = "2", Optional ByVal endRow As String = "3")
        Ctl(Of TextBox)("txtMsg1").Text = message
        Ctl(Of TextBox)("txtStartRow").Text = startRow
        Ctl(Of TextBox)("txtEndRow").Text = endRow
        Ctl(Of Button)("cmdSend").PerformClick()
    End Sub

    ''' <summary>
    ''' Renders each message the gateway received as mobile, a space, then text, in send order, so
    ''' assertions check both the recipient and the substituted text.
    ''' </summary>
    Private Shared Function Texts(ByVal addIn As AddInDriver) As String()
        Return addIn.Gateway.Sent.Select(Function(m) m.Mobile & " " & m.Message).ToArray()
    End Function

    <Fact>
    Public Sub PlainMessageWithPlaceholdersGoesToTheRowsChosen()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' #B# names column B, so each recipient gets the Name cell of its own row; for
            ' example, row 2 gives "Dear Ali, hello".
            Send("Dear #B#, hello")
            Assert.Equal({"966501111111 Dear Ali, hello", "966502222222 Dear Sara, hello"}, Texts(addIn))
            ' With no flash option and no sender picked, every message carries Tos "N" and the
            ' default sender name.
            Assert.All(addIn.Gateway.Sent, Sub(m) Assert.Equal("N|SOLNEVAN", m.Tos & "|" & m.SenderName))
            Assert.Equal("2 تم إرسال الرسالة النصية", addIn.Messages.Last())
            ' Latin text is posted through the SaveExcelData_v2.asp page, unlike the Unicode page
            ' used in the Arabic test.
            Assert.Contains("SaveExcelData_v2.asp", addIn.Gateway.Requests)

            ' The balance request reports 98 after the two messages sent above.
            addIn.Click("btnTbGetBalance")
            Assert.Equal("رصيدك الائتماني هو: 98", addIn.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub RowListAndSelectAllChooseTheRows()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' Choosing the row-list option enables the row list box and disables the start row
            ' box.
            Ctl(Of RadioButton)("optRows").Checked = True
            Assert.True(Ctl(Of TextBox)("txtRows").Enabled)
            Assert.False(Ctl(Of TextBox)("txtStartRow").Enabled)
            ' A dash gives an inclusive range and commas separate entries, so "2-3,6" picks rows
            ' 2, 3 and 6 and skips Omar at row 4.
            Ctl(Of TextBox)("txtRows").Text = "2-3,6"
            Ctl(Of TextBox)("txtMsg1").Text = "Hi #B#"
            Ctl(Of Button)("cmdSend").PerformClick()
            Assert.Equal({"966501111111 Hi Ali", "966502222222 Hi Sara", "966505555555 Hi Lina"}, Texts(addIn))

            ' Clearing Sent keeps the next send's output apart from the earlier one.
            addIn.Gateway.Sent.Clear()
            ' Rows go out in the order listed, not in sheet order, so "6,2" sends to Lina before
            ' Ali.
            Ctl(Of TextBox)("txtRows").Text = "6,2"
            Ctl(Of Button)("cmdSend").PerformClick()
            Assert.Equal({"966505555555 Hi Lina", "966501111111 Hi Ali"}, Texts(addIn))

            addIn.Gateway.Sent.Clear()
            ' Select all switches the form back to the range option with the start row enabled.
            ' Every data row is then sent except row 5, whose mobile is not a number, leaving four
            ' messages.
            Ctl(Of RadioButton)("SelectAllRadio").Checked = True
            Assert.True(Ctl(Of RadioButton)("optRowRange").Checked)
            Assert.True(Ctl(Of TextBox)("txtStartRow").Enabled)
            Ctl(Of Button)("cmdSend").PerformClick()
            Assert.Equal({"Hi Ali", "Hi Sara", "Hi Omar", "Hi Lina"}, addIn.Gateway.Sent.Select(Function(m) m.Message))
        End Using
    End Sub

    <Fact>
    Public Sub ArabicMessageTakesTheUnicodePath()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' Arabic text makes the form take the Unicode path: Tos becomes "OL", the Unicode page
            ' is requested, and a notice comes before the usual count message.
            Send("مرحبا #B#")
            Assert.Equal({"966501111111 مرحبا Ali", "966502222222 مرحبا Sara"}, Texts(addIn))
            Assert.Equal("OL", addIn.Gateway.Sent(0).Tos)
            Assert.Contains("Save_UnicodeExcelData_v1.asp", addIn.Gateway.Requests)
            ' Skip(1) drops the login message recorded when OpenSendForm logged in.
            Assert.Equal({"جاري دراسة اللغة. ارسال الرسالة النصية على أية حال", "2 تم إرسال الرسالة النصية"}, addIn.Messages.Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub FlashAndAChosenSenderIdArePosted()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' Flash sets Tos to "FLASH" and the picked sender replaces the default. A start and
            ' end row of 2 sends exactly one message, hence Single.
            Ctl(Of CheckBox)("FlashCheckBox").Checked = True
            Ctl(Of ComboBox)("Combo_SenderID").SelectedItem = "SelvaNews"
            Send("Offer", "2", "2")
            Assert.Equal("FLASH|SelvaNews", addIn.Gateway.Sent.Single().Tos & "|" & addIn.Gateway.Sent.Single().SenderName)
        End Using
    End Sub

    <Fact>
    Public Sub LongMessageIsSentOnlyWhenTheUserAgrees()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' Cancel answers the long-message prompt, so the first send posts nothing. The second,
            ' identical send is not refused and goes out as one message whose 170 characters count
            ' as two parts.
            addIn.Answer(DialogResult.Cancel)
            Send(New String("x"c, 170), "2", "2")
            Assert.Empty(addIn.Gateway.Sent)
            Send(New String("x"c, 170), "2", "2")
            Assert.Equal(2, addIn.Gateway.Sent.Single().Parts)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewListsTheMessagesAndSendsOnlyOnSend()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' With preview on, sending opens frmPreviewSMS instead of posting. The handler records
            ' SubItems 1 and 2 of each row, the mobile and the text, then cancels.
            Ctl(Of CheckBox)("chk_preview_send").Checked = True
            Dim shown As New List(Of String)
            addIn.OnForm("frmPreviewSMS", Sub(f)
                                               shown.AddRange(AddInDriver.Find(Of ListView)(f, "lvwMessages").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text))
                                               AddInDriver.Find(Of Button)(f, "cmdCancel").PerformClick()
                                           End Sub)
            Send("Dear #B#")
            Assert.Equal({"966501111111 Dear Ali", "966502222222 Dear Sara"}, shown)
            Assert.Empty(addIn.Gateway.Sent)

            ' This second handler presses send on the preview, and only then does the gateway
            ' receive the two messages.
            addIn.OnForm("frmPreviewSMS", Sub(f) AddInDriver.Find(Of Button)(f, "cmdSend").PerformClick())
            Send("Dear #B#")
            Assert.Equal({"966501111111 Dear Ali", "966502222222 Dear Sara"}, Texts(addIn))
        End Using
    End Sub

    <Fact>
    Public Sub ScheduleIsPostedForTheChosenMoment()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' A scheduled send needs a name. Year index 1 with 10:30 AM, under the day and month
            ' the form starts with, gives the first of this month next year at 10:30, as the
            ' chosen value below builds.
            Ctl(Of CheckBox)("chkSetScheduler").Checked = True
            Ctl(Of TextBox)("txt_SchedulerName").Text = "Next year"
            Ctl(Of ComboBox)("combo_year").SelectedIndex = 1
            Ctl(Of ComboBox)("combo_Times").SelectedItem = "10:30 AM"
            ' Yes confirms the scheduling prompt. The job then records both rows as Count 2,
            ' nothing is sent now, and the last message is the count-prefixed scheduling notice.
            addIn.Answer(DialogResult.Yes)
            Send("Dear #B#")
            Dim job = addIn.Gateway.Schedules.Single()
            Assert.Equal("Next year", job.Name)
            ' The form posts the whole minutes from now, so the gateway's moment may fall short by seconds.
            Dim chosen As New DateTime(Now.Year + 1, Now.Month, 1, 10, 30, 0)
            Assert.InRange(job.DueAt, chosen.AddMinutes(-1), chosen)
            Assert.Equal(2, job.Count)
            Assert.Empty(addIn.Gateway.Sent)
            Assert.Equal("2 تم جدولة الرسالة (الرسائل) النصية بنجاج – سيتم الخصم من الائتمان وقت إرسال الرسالة النصية!!!", addIn.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub PickingTodayMovesTheTimeToTheNextSlot()
        Using addIn As New AddInDriver(Rows)
            ' Under Saudi Arabic's calendar and day-period names the form opens with the same 288 times.
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            ' The culture is switched only while the form opens and is restored straight after, so
            ' the CDate parsing of time items below runs under the original culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ar-SA")
            Dim testThread As Threading.Thread = Threading.Thread.CurrentThread
            ' The timer aborts this thread if opening the form takes more than 60 seconds, so a
            ' hang under this culture fails the test instead of stalling the run. Disposing the
            ' timer at End Using cancels the pending abort.
            Using New Threading.Timer(Sub(state) testThread.Abort(), Nothing, 60000, Threading.Timeout.Infinite)
                OpenSendForm(addIn)
            End Using
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Assert.Equal(288, Ctl(Of ComboBox)("combo_Times").Items.Count)
            ' The first form is disposed and a fresh one is opened under the original culture for
            ' the day checks.
            form.Dispose()

            OpenSendForm(addIn)
            Dim days As ComboBox = Ctl(Of ComboBox)("combo_dd")
            Dim times As ComboBox = Ctl(Of ComboBox)("combo_Times")
            ' Picks each day in turn, resetting the time to the first slot before each pick, so
            ' the day-change handler runs across the whole list.
            For day As Integer = 0 To days.Items.Count - 1
                times.SelectedIndex = 0
                days.SelectedIndex = day
            Next
            ' Index Now.Day - 1 is today; for example, index 14 on the 15th. Choosing today must
            ' move the time to a slot no earlier than now and at most five minutes ahead.
            days.SelectedIndex = Now.Day - 1
            ' From 23:55 onward the next slot would fall on the following day, so the range check
            ' is skipped then.
            If Now.TimeOfDay < New TimeSpan(23, 55, 0) Then
                Assert.InRange(CDate(times.SelectedItem).TimeOfDay, Now.TimeOfDay, Now.TimeOfDay.Add(New TimeSpan(0, 5, 0)))
            End If
        End Using
    End Sub

    <Fact>
    Public Sub MoreThanAThousandNumbersGoToTheBulkPage()
        ' A header plus 1001 numbers, 966500000001 to 966500001001, fills sheet rows 2 to 1002,
        ' which the send below covers in full.
        Dim lines = {"Mobile"}.Concat(Enumerable.Range(1, 1001).Select(Function(i) CStr(966500000000L + i))).ToArray()
        Using addIn As New AddInDriver(lines)
            ' The balance is raised to 2000, above the 1001 messages to be sent. Past a thousand
            ' numbers, the form posts to SaveBulkSMS.aspx.
            addIn.Gateway.Accounts("ahmed").Balance = 2000
            OpenSendForm(addIn)
            Send("Notice", "2", "1002")
            Assert.Equal(1001, addIn.Gateway.Sent.Count)
            Assert.Contains("SaveBulkSMS.aspx", addIn.Gateway.Requests)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnPlaceholderIsAddedAtTheCaret()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            Dim message As TextBox = Ctl(Of TextBox)("txtMsg1")
            Dim columns As ListBox = Ctl(Of ListBox)("lstExcelCells")
            message.Text = "Dear ,"
            ' Caret 5 sits after "Dear " (four letters and a space), so the placeholder lands
            ' before the comma. List index 1 is column B, which also selects column 2 on the
            ' sheet.
            message.SelectionStart = 5
            columns.SelectedIndex = 1
            Ctl(Of Button)("cmdAddCellToSMS").PerformClick()
            Assert.Equal("Dear #B#,", message.Text)
            Assert.Equal(2, addIn.Sheet.Selection.Column)

            columns.SelectedIndex = 2
            message.SelectionStart = message.Text.Length
            ' OnDoubleClick is protected, so reflection raises the double-click. With the caret at
            ' the end, index 2 appends #C#.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(columns, {EventArgs.Empty})
            Assert.Equal("Dear #B#,#C#", message.Text)

            ' Picking index 3 as the mobile column selects sheet column 4.
            Ctl(Of ComboBox)("cmbMobileNumbersCell").SelectedIndex = 3
            Assert.Equal(4, addIn.Sheet.Selection.Column)
        End Using
    End Sub

    <Fact>
    Public Sub TemplatesAreListedPickedSavedAndDeleted()
        Using addIn As New AddInDriver(Rows)
            ' These templates exist on the gateway before the form opens, so the form lists them
            ' on load in gateway order, along with the account's sender IDs.
            addIn.Gateway.Accounts("ahmed").Templates.Add(New KeyValuePair(Of String, String)("First", "Text one"))
            addIn.Gateway.Accounts("ahmed").Templates.Add(New KeyValuePair(Of String, String)("Second", "Text two"))
            OpenSendForm(addIn)
            Dim names As ComboBox = Ctl(Of ComboBox)("combo_display_MsgNames")
            Assert.Equal({"First", "Second"}, names.Items.Cast(Of String))
            Assert.Equal({"SelvaInfo", "SelvaNews"}, Ctl(Of ComboBox)("Combo_SenderID").Items.Cast(Of String))
            ' Picking a template name loads its text into the message box; index 1 is "Second".
            names.SelectedIndex = 1
            Assert.Equal("Text two", Ctl(Of TextBox)("txtMsg1").Text)

            ' Saving needs the save box checked and a name. The template is stored on the gateway
            ' under "Third".
            Ctl(Of CheckBox)("SaveMsgChkBox").Checked = True
            Ctl(Of TextBox)("txt_MsgName").Text = "Third"
            Ctl(Of TextBox)("txtMsg1").Text = "Text three"
            Ctl(Of Button)("SaveMsgBtn").PerformClick()
            Assert.Equal("Successfully Saved!!!", addIn.Messages.Last())

            names.SelectedIndex = 0
            ' Yes confirms deleting the selected "First". Both the gateway and the combo then hold
            ' Second and Third, and each combo index still maps to the matching text.
            addIn.Answer(DialogResult.Yes)
            Ctl(Of Button)("btn_DeleteMsg").PerformClick()
            Assert.Equal("Successfully Deleted!!!", addIn.Messages.Last())
            Assert.Equal({"Second", "Third"}, addIn.Gateway.Accounts("ahmed").Templates.Select(Function(t) t.Key))
            Assert.Equal({"Second", "Third"}, names.Items.Cast(Of String))
            names.SelectedIndex = 1
            Assert.Equal("Text three", Ctl(Of TextBox)("txtMsg1").Text)
            names.SelectedIndex = 0
            Assert.Equal("Text two", Ctl(Of TextBox)("txtMsg1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SenderIdAndSavedMessageButtonsFetchWhatIsMissing()
        Using addIn As New AddInDriver(Rows)
            addIn.LogIn()
            ' With UseProxy stored as "False", the form opens with no sender IDs loaded.
            SaveSetting("SelvaLiaExcel", "PROXY", "UseProxy", "False")
            OpenSendForm(addIn)
            Assert.Empty(Ctl(Of ComboBox)("Combo_SenderID").Items)

            ' After storing "True", the fetch button loads the sender IDs and hides itself.
            SaveSetting("SelvaLiaExcel", "PROXY", "UseProxy", "True")
            Ctl(Of Button)("Disp_send_btn").PerformClick()
            Assert.Equal({"SelvaInfo", "SelvaNews"}, Ctl(Of ComboBox)("Combo_SenderID").Items.Cast(Of String))
            Assert.False(Ctl(Of Button)("Disp_send_btn").Visible)

            ' This template is added after the form opened, so only the get-templates button
            ' brings it in, and the list then holds just this one.
            addIn.Gateway.Accounts("ahmed").Templates.Add(New KeyValuePair(Of String, String)("Later", "Saved later"))
            Ctl(Of CheckBox)("SaveMsgChkBox").Checked = False
            Ctl(Of Button)("btn_getTemplates").PerformClick()
            Assert.Equal({"Later"}, Ctl(Of ComboBox)("combo_display_MsgNames").Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub FormRefusesWhatItCannotSend()
        Using addIn As New AddInDriver(Rows)
            OpenSendForm(addIn)
            ' Each call is refused in turn: a blank message, an empty start row, a non-numeric
            ' start row, start row 3 with end row 2, and rows 5 to 5, which hold only the invalid
            ' mobile and so send zero. The last send is refused for the scheduler name "abc".
            Send(" ")
            Send("Hi", "")
            Send("Hi", "x")
            Send("Hi", "3", "2")
            Send("Hi", "5", "5")
            Ctl(Of CheckBox)("chkSetScheduler").Checked = True
            Ctl(Of TextBox)("txt_SchedulerName").Text = "abc"
            Send("Hi")
            ' Skip(1) drops the login message. Each refusal adds exactly one message, and nothing
            ' reaches the gateway as a send or a schedule.
            Assert.Equal({"رجاء إدخال الرسالة", "رجاء إدخال صف البداية", "ينبغي أن يكون صف البداية عددي فقط",
                          "ينبغي أن يكون صف النهاية أكبر من صف البداية", "تم إرسال صفر رسالة نصية",
                          "ينبغي أن يتضمن لقب المجدول على 6 أحرف كحد أدنى."}, addIn.Messages.Skip(1))
            Assert.Empty(addIn.Gateway.Sent)
            Assert.Empty(addIn.Gateway.Schedules)
        End Using
    End Sub
End Class
