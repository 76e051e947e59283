Imports DralaRix

Public Class ReportTests
    ''' <summary>
    ''' Queues the steps for the modal report form before clicking: set both dates, then show. If
    ''' the form is still open afterwards, the add-in either refused the range or found nothing, and
    ''' Cancel closes the form so the click returns.
    ''' </summary>
    Private Shared Sub AskForReport(ByVal addIn As AddInDriver, ByVal fromDate As Date, ByVal toDate As Date)
        addIn.OnForm("FrmDR", Sub(f)
                                  AddInDriver.Find(Of DateTimePicker)(f, "dtpFrom").Value = fromDate
                                  AddInDriver.Find(Of DateTimePicker)(f, "dtpTo").Value = toDate
                                  AddInDriver.Find(Of Button)(f, "cmdShow").PerformClick()
                                  If Not f.IsDisposed Then AddInDriver.Find(Of Button)(f, "cmdCancel").PerformClick()
                              End Sub)
        addIn.Click("btnMbDr")
    End Sub

    ''' <summary>
    ''' Returns one string per row, from row 1 to the last used row, made by joining the first three
    ''' columns with "|". Empty cells add nothing between the bars.
    ''' </summary>
    Private Shared Function SheetRows(ByVal addIn As AddInDriver) As String()
        Return Enumerable.Range(1, addIn.Sheet.UsedRange.LastRow).Select(Function(r) String.Join("|", Enumerable.Range(1, 3).Select(Function(c) addIn.Sheet.Cells(r, c).Value))).ToArray()
    End Function

    <Fact>
    Public Sub ReportOfTodayGoesToANewSheetWithStatusTexts()
        Using addIn As New AddInDriver
            addIn.LogIn()
            Dim poster As New ClsPostInfo(gstrServer, gintPort)
            Assert.Equal("000", poster.PostInfo("SMS_Excel_1/SaveExcelData_v2.asp", "mobilenumber=966501111111,123&message=Hello&user=ahmed&passwd=pass123&tos=N"))

            ' The driver cleared the saved modes, so the report shows raw codes. The report goes
            ' to a new sheet under a header row, which makes two sheets counting the CSV sheet.
            AskForReport(addIn, Today, Today)
            Assert.Equal({"رقم الجوال|الرسالة|الحالة", "966501111111|Hello|1", "123|Hello|3"}, SheetRows(addIn))
            Assert.Equal(2, addIn.App.ActiveWorkbook.Worksheets.Count)
            Assert.Equal("2 رسالة نصية في تقرير الإرسال", addIn.Messages.Last())

            ' Once the modes are saved, codes 1 and 3 are shown as their texts. A range from
            ' yesterday to today still covers today's messages.
            addIn.Click("btnMbModeSubmit")
            AskForReport(addIn, Today.AddDays(-1), Today)
            Assert.Equal({"رقم الجوال|الرسالة|الحالة", "966501111111|Hello|تم التسليم", "123|Hello|فشل التسليم"}, SheetRows(addIn))
        End Using
    End Sub

    <Fact>
    Public Sub ReportRefusesAWrongRangeAndSaysWhenThereIsNothing()
        Using addIn As New AddInDriver
            addIn.LogIn()
            ' A start date after the end date is refused before any request is sent, so only the
            ' second, empty range reaches Get_DR.asp, and neither range adds a sheet. Skip(1)
            ' drops the login reply.
            AskForReport(addIn, Today, Today.AddDays(-1))
            AskForReport(addIn, Today.AddDays(-9), Today.AddDays(-8))
            Assert.Equal({"ينبغي أن يكون تاريخ البداية قبل تاريخ النهاية", "لا توجد رسائل نصية مرسلة في هذه الفترة"}, addIn.Messages.Skip(1))
            Assert.Equal(1, addIn.App.ActiveWorkbook.Worksheets.Count)
            Assert.Equal(1, addIn.Gateway.Requests.Where(Function(p) p = "Get_DR.asp").Count())
        End Using
    End Sub

    <Fact>
    Public Sub SchedulerListsTheJobsAndShowsTheOnesSent()
        Using addIn As New AddInDriver
            ' The scheduler button logs in first. With no jobs it says so, yet the list form still
            ' opens; the test disposes it so that OpenForm later finds only the new one.
            addIn.OnLogin("ahmed", "pass123")
            addIn.Click("btnMbScheduler")
            Assert.Equal({"تم تسجيل الدخول بنجاح", "لا توجد مهام مجدولة"}, addIn.Messages)
            AddInDriver.OpenForm("frmScheduler").Dispose()

            Dim started As Date = Now
            Dim poster As New ClsPostInfo(gstrServer, gintPort)
            ' Two jobs are scheduled directly through the gateway, due 30 and 90 minutes after
            ' started, each for two numbers.
            For Each job In {"Morning&ScheduledAfterMinutes=30", "Evening&ScheduledAfterMinutes=90"}
                poster.PostInfo("SMS_Excel_1/SaveSchedulerData_Excel.aspx", "mobilenumber=966501111111,966502222222&message=Hi&user=ahmed&passwd=pass123&tos=N&schedulerName=" & job)
            Next
            addIn.Click("btnMbScheduler")
            Dim list As ListView = AddInDriver.Find(Of ListView)(AddInDriver.OpenForm("frmScheduler"), "lvwSchedulers")
            Dim rows = Function() list.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
            ' Each row shows the job name, the due time to the minute, the number count and the
            ' status. Scheduling alone leaves the balance at 100.
            Assert.Equal({"Morning|" & started.AddMinutes(30).ToString("yyyy-MM-dd HH:mm") & "|2|بانتظار الإرسال",
                          "Evening|" & started.AddMinutes(90).ToString("yyyy-MM-dd HH:mm") & "|2|بانتظار الإرسال"}, rows())
            Assert.Equal(100, addIn.Gateway.Accounts("ahmed").Balance)

            addIn.Gateway.Clock = Function() started.AddMinutes(31)
            AddInDriver.Find(Of Button)(AddInDriver.OpenForm("frmScheduler"), "cmdRefresh").PerformClick()
            Assert.EndsWith("|تم الإرسال", rows()(0))
            Assert.EndsWith("|بانتظار الإرسال", rows()(1))
            Assert.Equal(98, addIn.Gateway.Accounts("ahmed").Balance)
        End Using
    End Sub
End Class
