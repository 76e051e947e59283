' Builds SMS messages from rows of the active Excel worksheet and posts them to a remote SMS
' service as form-encoded HTTP requests. The send button checks the input, then SendSMS walks the
' chosen rows, fills #COLUMN# placeholders from each row's cells, checks each mobile cell and
' message length, and posts one request with all numbers, the raw template and a delimited record
' of cell values. Text with enough characters above code 255 goes instead through SendUnicodeSMS,
' which sends four-digit hex code units. Shared state is the Excel instance from ExcelObj,
' template texts index-aligned with the template combo, and the scheduler name and minute offset
' stored by cmdSend_Click.
Imports System.Web
Imports Microsoft.Office.Interop
Public Class FrmSendSMS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Excel instance whose active sheet supplies every cell read. It is Nothing until ExcelObj
    ''' runs. Some handlers test for that, but the send and add-cell handlers use it directly, so
    ''' ExcelObj must be called before the form is used.
    ''' </summary>
    Dim oApp As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Stores the caller's Excel instance for later cell reads. The result is True in every case,
    ''' so it tells the caller nothing.
    ''' </summary>
    Public Function ExcelObj(ByVal objoApp As Excel.Application) As Boolean
        oApp = objoApp
        Return True
    End Function
    ''' <summary>
    ''' Saved template texts in the same order as the names in combo_display_MsgNames, so slot k
    ''' holds the text for combo item k. GetUserTemplates fills it, SaveMsgBtn_Click appends to it
    ''' and btn_DeleteMsg_Click removes from it, and each of them keeps that alignment.
    ''' </summary>
    Dim msg_Text_Template() As String = Nothing
    ''' <summary>
    ''' Filled by cmdSend_Click from the scheduler name box and posted only when the scheduler box
    ''' is ticked. A leading Chr(127) is cut off before posting.
    ''' </summary>
    Dim strSchedulerNames As String
    ''' <summary>
    ''' Whole minutes from now until the chosen schedule time, kept as text and posted as it is. A
    ''' leading comma is cut off before posting.
    ''' </summary>
    Dim ScheduledAfterMinutes As String


    ''' <summary>
    ''' Walks the chosen rows once and builds three things in step: the comma-joined mobile list, a
    ''' Chr(1)/Chr(2)/Chr(127)-delimited record of placeholder values for the service to merge, and,
    ''' with preview on, the merged texts and numbers. It then posts one request and shows the
    ''' reply. It returns True once a request is posted or zero numbers are found. It returns False
    ''' after an exception, a refused input or a user cancel, and returns whatever SendUnicodeSMS
    ''' reports when it hands over.
    ''' </summary>
    Public Function SendSMS() As Boolean

        ' Current row. In range mode it counts up from the start row. In list mode it takes each
        ' listed row in turn.
        Dim _ExcelRowCnt As Long
        ' Last row to process. For a row list it is the largest listed row, which the placeholder
        ' guard below compares against.
        Dim _ExcelRowCntEnd As Long
        Dim ConfirmSend As Boolean
        ' Counts rows with a numeric mobile cell. The count goes into the success message and is
        ' also the index into the preview arrays, so the first row lands in slot 1 and slot 0
        ' stays unset.
        Dim intSmsCount As Integer
        ' Record of placeholder values, sent as MMCellData. Each field is name Chr(1) value,
        ' fields within a row are joined by Chr(2), and each row ends with Chr(127).
        Dim strCellDataList As New System.Text.StringBuilder("")
        Dim strMobileNumberList As New System.Text.StringBuilder("")
        ' The cell record with its final Chr(127) removed. It stays empty when the template has no
        ' placeholders.
        Dim strMsgList As String = ""
        Dim intExcelRows() As Long = Nothing
        ' Built from the global server and port. PostInfo takes a page path relative to that
        ' server and the form-encoded body, and returns the reply text.
        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        ' Progress window. It is disposed in Finally on every way out of the Try, so the earlier
        ' Dispose calls only close it before a message box appears.
        Dim objProgressWin As New FrmDisplay

        ' Value of the tos field: "N" by default, or "FLASH" when the flash box is ticked.
        Dim strPassFlash As String = "N"
        Dim strSenderName As String = Nothing
        ' Set to 1 right after a row is closed with Chr(127), so the next row's first field is
        ' written without a leading Chr(2).
        Dim intRowClosed As Integer = 0
        ' Cleared once the user agrees to send merged Unicode text as plain text. After that the
        ' language prompt is not shown again during this call.
        Dim flag_unicodecheck As Boolean = True

        Try

            ' Shows the login dialog when not logged in. The login state is read again afterwards,
            ' so a login that fails or is cancelled skips all work and returns False.
            If Not IsUserLoggedIn Then

                Dim _dlgFrmLogin As New FrmLogin()
                _dlgFrmLogin.ShowDialog()
            End If

            If IsUserLoggedIn Then
                ' Set once the user accepts messages over 160 counted characters. It stops further
                ' prompts and makes the request carry IsConcatSMS=1.
                Dim mblnMoreChars As Boolean = False
                ConfirmSend = False
                If FlashCheckBox.Checked = True Then strPassFlash = "FLASH"

                If optRowRange.Checked = True Then
                    ' CLng on non-numeric text throws into the Catch below, which is why
                    ' cmdSend_Click checks the start row first. Val reads the leading number of
                    ' the end row and gives 0 for text it cannot read.
                    _ExcelRowCnt = CLng(txtStartRow.Text)
                    _ExcelRowCntEnd = CLng(Val(txtEndRow.Text))
                ElseIf optRows.Checked = True Then
                    ' The end is the largest listed row, so that a list in any order is collected
                    ' whole. "27-35,2-19" gives a start of 27 and an end of 35.
                    intExcelRows = Get_ExcelRows(Trim(txtRows.Text))
                    ' Index 0 is the first listed row, which is not always the smallest. On a
                    ' parse failure Get_ExcelRows returns {0}, and the check below catches that.
                    _ExcelRowCnt = intExcelRows(0)
                    _ExcelRowCntEnd = intExcelRows.Max()

                    ' A first row of 0 is refused, whether it comes from a parse failure or from a
                    ' list that starts with 0.
                    If _ExcelRowCnt = 0 Then
                        txtRows.Focus()
                        MsgBox("صيغة غير صحيحة في نطاق الصفوف", MsgBoxStyle.Critical, "SelvaLia.com")
                        Exit Function
                    End If
                End If


                With oApp
                    If Not .ActiveSheet Is Nothing Then

                        Dim strMsgText As String = txtMsg1.Text
                        ' CR LF pairs become a single LF, so each line break counts as one
                        ' character in the length checks and in the posted template.
                        strMsgText = strMsgText.Replace(vbCrLf, vbLf)
                        ' A template over five characters with more than one character above code
                        ' 255 offers the Unicode path. SendSMS returns here whatever the answer
                        ' is. For example, a 10-character text with 2 Arabic letters counts 2 and
                        ' shows the prompt; Cancel returns False without sending.
                        If (Len(strMsgText) > 5 And IsUnicode_Cnt(strMsgText) > 1) Then
                            If MessageBox.Show("جاري دراسة اللغة. ارسال الرسالة النصية على أية حال", "لغة الرسالة ", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                                ConfirmSend = SendUnicodeSMS()
                            End If
                            Return ConfirmSend
                        End If

                        Dim strMobCell As String

                        ' Column letters of the mobile cell. They are joined to the row number to
                        ' make an address, so "C" and row 12 give "C12".
                        strMobCell = Trim(cmbMobileNumbersCell.Text)

                        ' An empty mobile column ends the call with False before any row is read.
                        If strMobCell = "" Then
                            MsgBox("صيغة غير صحيحة في الصف الأول", MsgBoxStyle.Critical, "SelvaLia.com")
                            Exit Function
                        End If


                        ' Ends up as the number of placeholders found by the scan below, or 0 when
                        ' there are none.
                        Dim i As Integer = 0
                        Dim chrPos As Integer = 1
                        Dim chrPosNext As Integer
                        Dim strColNames() As String = Nothing
                        ' Next position in intExcelRows. It starts at 1 because entry 0 was read
                        ' before the loop.
                        Dim l As Long = 1
                        Dim j As Byte

                        Cursor = Cursors.WaitCursor

                        ' Placeholders are read in pairs of "#". "Dear #B#, due #C#" yields strColNames
                        ' = {"B", "C"} and i = 2. Scanning resumes after each closing "#", so
                        ' "a#b#c#d" yields only "b", and a lone trailing "#" is ignored.
                        Do ' to seperate the column names to replace with the cell values, from text box message.
                            chrPos = InStr(chrPos, strMsgText, "#")
                            If chrPos = 0 Then Exit Do
                            chrPosNext = InStr(chrPos + 1, strMsgText, "#")
                            If chrPosNext = 0 Then Exit Do
                            ReDim Preserve strColNames(i)
                            strColNames(i) = Mid(strMsgText, chrPos + 1, chrPosNext - chrPos - 1)
                            chrPos = chrPosNext + 1
                            i = i + 1
                        Loop

                        objProgressWin.Show()
                        objProgressWin.Label1.Text = _
                        "برجاء الانتظار – جاري إرسال رسائل نصية"
                        ' Pumps the message queue 100 times so the progress window can paint
                        ' before the row loop starts.
                        For j = 0 To 99
                            Application.DoEvents()
                        Next
                        ' Holds the first field ever written and is only tested for emptiness
                        ' after that, which tells later fields that the record has started.
                        Dim strCurrMsg As String = ""
                        Do
                            objProgressWin.Label1.Text = _
                            "برجاء الانتظار – جاري معالجة سجل رقم. " & CStr(_ExcelRowCnt)
                            Application.DoEvents()
                            ' A row whose mobile cell is not numeric is passed over here: nothing
                            ' is counted or appended, and the loop just moves to the next row.
                            If IsNumeric(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value) Then

                                Dim strCurrentMessage As String
                                strCurrentMessage = strMsgText

                                ' i still holds the placeholder count from the scan. The For below
                                ' reuses i as its index and leaves it at UBound + 1, so this test
                                ' stays true on later rows.
                                If i > 0 Then


                                    For i = 0 To UBound(strColNames)


                                        ' When the row is past the end, GoTo outloop leaves the
                                        ' walk and keeps what was collected, then goes on to
                                        ' preview and posting.
                                        If (_ExcelRowCnt > _ExcelRowCntEnd) Then
                                            GoTo outloop
                                        End If

                                        ' Replaces every #NAME# with the cell at NAME plus the row
                                        ' number. For example, "Dear #B#" on row 7 reads cell B7.
                                        strCurrentMessage = Replace(strCurrentMessage, "#" & strColNames(i) & "#", .ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value)

                                        ' Counts characters above 255 in the text merged so far,
                                        ' so Unicode that comes from a cell is caught even when
                                        ' the template is plain. Above 5 such characters the user
                                        ' may switch to SendUnicodeSMS, which starts again from
                                        ' the first row and drops what was gathered here.
                                        If ((IsUnicode_Cnt(strCurrentMessage) > 5) And (flag_unicodecheck = True)) Then
                                            If MessageBox.Show("جاري دراسة اللغة. ارسال الرسالة النصية على أية حال", "لغة الرسالة ", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                                                ConfirmSend = SendUnicodeSMS()
                                                Return ConfirmSend
                                            Else
                                                ' Declining the Unicode path asks whether to send as
                                                ' plain text. OK clears flag_unicodecheck so later
                                                ' rows are not asked; Cancel ends the call with
                                                ' False.
                                                If MessageBox.Show("جاري ارسال الرسالة باللغة الانجليزية. ارسال الرسالة النصية على أية حال", "رسالة نصية انجليزية", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.OK Then
                                                    flag_unicodecheck = False
                                                Else
                                                    Exit Function
                                                End If

                                            End If
                                        End If

                                        ' The first field of the whole run opens the record.
                                        ' Chr(1) and Chr(127) are removed from values so they
                                        ' cannot be read as separators. Example: template "#B#
                                        ' #C#" over rows 2 and 3 gives B Chr(1) b2 Chr(2) C Chr(1)
                                        ' c2 Chr(127) B Chr(1) b3 Chr(2) C Chr(1) c3 Chr(127).
                                        If strCurrMsg = "" Then
                                            strCurrMsg = strColNames(i) & Chr(1) & Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), "")
                                            strCellDataList.Append(strColNames(i) & Chr(1) & Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), ""))
                                        ElseIf intRowClosed = 1 Then
                                            ' intRowClosed = 1 means the previous row was
                                            ' just closed with Chr(127), so this entry opens the
                                            ' next row without a leading Chr(2).
                                            strCellDataList.Append(strColNames(i) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), ""), Chr(2), ""))
                                            intRowClosed = 0
                                        Else
                                            strCellDataList.Append(Chr(2) & strColNames(i) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), ""), Chr(2), ""))
                                        End If
                                    Next

                                    ' Closes the row once any field has been written. The final
                                    ' Chr(127) of the run is removed before posting.
                                    If strCurrMsg <> "" Then
                                        strCellDataList.Append(Chr(127))
                                        intRowClosed = 1
                                    End If

                                End If
                                intSmsCount = intSmsCount + 1
                                ' Appends the number comma-separated, so cells 111 and 222 give
                                ' "111,222".
                                If IsNumeric(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value) Then
                                    If strMobileNumberList.ToString = "" Then
                                        strMobileNumberList.Append(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value)
                                    Else
                                        strMobileNumberList.Append("," & _
                                        .ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value)
                                    End If
                                Else

                                    ' When this second read is not numeric: in range mode with an
                                    ' end of 0 and no placeholders, the loop stops, warning first
                                    ' if nothing was collected; past the end it stops quietly.
                                    ' Otherwise the cell address is reported and the call ends
                                    ' with False.
                                    If optRowRange.Checked = True Then
                                        If _ExcelRowCntEnd = 0 Then
                                            If i = 0 Then
                                                If strMobileNumberList.ToString = "" Then
                                                    MsgBox("رقم جوال غير صحيح في العمود ... " & _
                                                    strMobCell & _ExcelRowCnt, MsgBoxStyle.Critical, _
                                                    "SelvaLia.com")
                                                End If
                                                Exit Do
                                            End If
                                        ElseIf _ExcelRowCnt > _ExcelRowCntEnd Then
                                            Exit Do
                                        End If
                                    End If
                                    objProgressWin.Dispose()
                                    Cursor = Cursors.Default
                                    MsgBox("رقم جوال غير صحيح في العمود ... " & _
                                    strMobCell & _ExcelRowCnt, MsgBoxStyle.Critical, _
                                    "SelvaLia.com")
                                    Exit Function

                                End If
                                ' Finds which of the characters [ { ^ } \ ~ € | ] occur in the
                                ' merged text. Each occurrence adds one to the counted length
                                ' below. The list is split on commas, so a comma cannot be one of
                                ' the characters.
                                Dim strFoundSplChars As String = SplCharacters(strCurrentMessage, _
                                "[,{,^,},\,~,€,|,]")

                                Dim _LenMsg As Integer
                                If strFoundSplChars <> "" Then
                                    ' Example: "a~b~c" has 5 characters and two tildes, so _LenMsg
                                    ' is 7.
                                    _LenMsg = GetMessageLength(strCurrentMessage, strFoundSplChars)
                                Else
                                    _LenMsg = strCurrentMessage.Length
                                End If

                                ' The first row over 160 counted characters asks once for the
                                ' whole call. OK allows longer texts from then on; Cancel ends
                                ' with False and nothing posted.
                                If _LenMsg > 160 And mblnMoreChars = False Then
                                    Cursor = Cursors.Default
                                    If MsgBox("تحتوي الرسالة النصية على أكثر من " & _
                                    "160 حرف في الصف(" & _ExcelRowCnt & ")." & vbCrLf & _
                                    "هل تريد إرسال أكثر من 160 حرف.", _
                                    MsgBoxStyle.OkCancel, "SelvaLia.com") = _
                                    MsgBoxResult.Ok Then
                                        mblnMoreChars = True
                                        Cursor = Cursors.WaitCursor
                                    Else
                                        Exit Function
                                    End If
                                End If
                                ' Any row over 918 counted characters ends the call with False,
                                ' and nothing is posted.
                                If _LenMsg > 918 Then
                                    objProgressWin.Dispose()
                                    Cursor = Cursors.Default
                                    MsgBox("الرسالة النصية تحتوي على أكثر من 918 حرف في الصف(" & _
                                    _ExcelRowCnt & ")", _
                                    MsgBoxStyle.Information, "SelvaLia.com")
                                    Exit Function
                                End If
                                ' An empty merged text stops the call. A text of only spaces still
                                ' has a length here and passes.
                                If _LenMsg <= 0 Then
                                    objProgressWin.Dispose()
                                    Cursor = Cursors.Default
                                    MsgBox("الرسالة النصية فارغة في هذا الصف(" & _
                                    _ExcelRowCnt & ")", _
                                    MsgBoxStyle.Information, "SelvaLia.com")
                                    Exit Function
                                End If
                                ' Each preview array grows by one slot per counted row and is
                                ' filled at intSmsCount. Dots and dashes are removed from numbers,
                                ' so "050-123.45" is shown as "05012345".
                                If chk_preview_send.Checked = True Then
                                    ReDim Preserve msgarray(intSmsCount)
                                    ReDim Preserve mnoArray(intSmsCount)
                                    msgarray(intSmsCount) = strCurrentMessage
                                    mnoArray(intSmsCount) = Replace(Replace(CStr(.ActiveSheet.Range( _
                                                    strMobCell & _ExcelRowCnt).Value), ".", ""), "-", "")
                                End If
                            End If
                            ' Range mode stops after the end row has been processed and otherwise
                            ' moves to the next row.
                            If optRowRange.Checked = True Then
                                If (_ExcelRowCnt >= _ExcelRowCntEnd) Then Exit Do
                                _ExcelRowCnt = _ExcelRowCnt + 1
                            End If

                            If optRows.Checked = True Then
                                ' List mode visits rows in the order they were listed, so
                                ' "27-35,2-19" visits rows 27 through 35 and then rows 2 through
                                ' 19.
                                If l > UBound(intExcelRows) Then Exit Do
                                _ExcelRowCnt = intExcelRows(l)
                                l = l + 1
                            End If
                            Application.DoEvents()

                        Loop
' Reached after the loop ends or by the placeholder guard. In both cases the collected numbers and
' records are kept.
outloop:
                        strColNames = Nothing
                        ' With preview on, frmPreviewSMS is shown modally while the arrays are
                        ' filled. Only ContinueFromPreview = True goes on to posting. Anything
                        ' else clears the arrays and returns False, and with no counted rows the
                        ' user is told and nothing is posted.
                        If chk_preview_send.Checked = True Then
                            If intSmsCount > 0 Then

                                ' Reset before the dialog opens, so a True left over from an
                                ' earlier preview cannot let this run through.
                                ContinueFromPreview = False
                                With New frmPreviewSMS
                                    .ShowDialog()
                                    If ContinueFromPreview = True Then
                                        GoTo SendMessage
                                    Else

                                        intExcelRows = Nothing
                                        msgarray = Nothing
                                        mnoArray = Nothing
                                        .Dispose()
                                        Exit Function

                                    End If
                                End With
                            Else
                                MsgBox("لا يوجد رقم جوال في نطاق محدد.", MsgBoxStyle.Information, "www.selvalia.com")
                                intExcelRows = Nothing
                                Exit Function
                            End If
                        End If

' Also reached from the preview when the user continues. The preview arrays are released before
' posting.
SendMessage:
                        msgarray = Nothing
                        mnoArray = Nothing

                        If strCellDataList.ToString.Length > 0 Then

                            ' Removes one trailing Chr(127) so the record ends on a value. Rows
                            ' inside the record stay Chr(127)-separated.
                            If Mid(strCellDataList.ToString(), strCellDataList.ToString().Length) = Chr(127) Then
                                strMsgList = Mid(strCellDataList.ToString(), 1, strCellDataList.ToString().Length - 1)
                            Else
                                strMsgList = strCellDataList.ToString()
                            End If

                        End If

                        objProgressWin.Label1.Text = _
                        "برجاء الانتظار – جاري ارسال رسائل نصية "
                        Application.DoEvents()

                        ' With no numeric mobile cell collected, nothing is posted, the user sees
                        ' a zero-count notice, and the call still returns True.
                        If strMobileNumberList.ToString() <> "" Then
                            Dim SendSMSResponse As String
                            Dim ResultMsg As String

                            ' SelectedItem is Nothing when no sender ID was loaded or picked. The
                            ' fixed default sender name is used in that case.
                            strSenderName = Combo_SenderID.SelectedItem
                            If String.IsNullOrEmpty(strSenderName) Then
                                strSenderName = "SOLNEVAN"
                            End If

                            ' The template goes in message with its #NAME# marks intact, and the
                            ' cell values go in MMCellData, so the merge for each number is done
                            ' by the service from these two fields.
                            Dim strPostInfo As String = "mobilenumber=" & _
                                                strMobileNumberList.ToString()
                            strPostInfo = strPostInfo & "&message=" & _
                            System.Web.HttpUtility.UrlEncode(strMsgText)
                            strPostInfo = strPostInfo & "&MMCellData=" & _
                            System.Web.HttpUtility.UrlEncode(strMsgList)
                            strPostInfo = strPostInfo & "&user=" & Trim(gstrSMSUserName)
                            strPostInfo = strPostInfo & "&passwd=" & _
                            System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                            strPostInfo = strPostInfo & "&ver=1.0"
                            strPostInfo = strPostInfo & "&sendername=" & _
                                             System.Web.HttpUtility.UrlEncode(Trim(strSenderName))
                            strPostInfo = strPostInfo & "&tos=" & strPassFlash

                            ' IsConcatSMS is 1 only when the user accepted a text over 160 counted
                            ' characters at some row.
                            If mblnMoreChars = True Then
                                strPostInfo = strPostInfo & "&IsConcatSMS=1"
                            Else
                                strPostInfo = strPostInfo & "&IsConcatSMS=0"
                            End If

                            ' Scheduled sends go to the scheduler page and carry the name and
                            ' minute offset stored by cmdSend_Click. The trims change those fields
                            ' only when they start with Chr(127) or a comma.
                            If chkSetScheduler.Checked = True Then

                                If Mid(strSchedulerNames, 1, 1) = Chr(127) Then
                                    strSchedulerNames = Mid(strSchedulerNames, 2, Len(strSchedulerNames) - 1)
                                End If

                                If Mid(ScheduledAfterMinutes, 1, 1) = "," Then
                                    ScheduledAfterMinutes = Mid(ScheduledAfterMinutes, 2, Len(ScheduledAfterMinutes) - 1)
                                End If

                                strPostInfo = strPostInfo & "&schedulerName=" & _
                                System.Web.HttpUtility.UrlEncode(strSchedulerNames)

                                strPostInfo = strPostInfo & "&ScheduledAfterMinutes=" & ScheduledAfterMinutes

                                SendSMSResponse = oClsPostInfo.PostInfo _
                                ("SMS_Excel_1/SaveSchedulerData_Excel.aspx", _
                                strPostInfo)

                            Else


                                ' Immediate sends pick the page by number count. With 1000 numbers
                                ' the list splits into 1000 parts and uses the standard page; 1001
                                ' numbers use the bulk page.
                                If strMobileNumberList.ToString().Split(",").Length <= 1000 Then
                                    SendSMSResponse = oClsPostInfo.PostInfo _
                                    ("SMS_Excel_1/SaveExcelData_v2.asp", _
                                    strPostInfo)
                                Else
                                    SendSMSResponse = oClsPostInfo.PostInfo _
                                    ("SMS_Excel_1/SaveBulkSMS.aspx", _
                                    strPostInfo)
                                End If

                            End If

                            ' Known status codes map to fixed texts: 000 success (worded for
                            ' scheduling when the scheduler is ticked), 001 low credit, 002 wrong
                            ' user name, 003 wrong password, 0110 frozen account, <ERROR> send
                            ' failure. Any other reply is shown word for word.
                            Select Case SendSMSResponse

                                Case "000"
                                    If chkSetScheduler.Checked = True Then
                                        ResultMsg = intSmsCount & " تم جدولة الرسالة (الرسائل) النصية بنجاج – سيتم الخصم من الائتمان وقت إرسال الرسالة النصية!!!"
                                    Else
                                        ResultMsg = intSmsCount & " تم إرسال الرسالة النصية"
                                    End If

                                Case "001"
                                    ResultMsg = "  " & _
                                    "رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من " & _
                                    "SelvaLia.com  "
                                Case "002"
                                    ResultMsg = "اسم مستخدم غير صحيح "
                                Case "003"
                                    ResultMsg = "كلمة مرور غير صحيحة "

                                Case "0110"

                                    ResultMsg = "تم تجميد حسابكم "


                                Case "<ERROR>"
                                    ResultMsg = _
                                                "حدث خطأ أثناء إرسال الرسائل النصية "

                                Case Else
                                    ResultMsg = SendSMSResponse

                            End Select
                            objProgressWin.Dispose()
                            MsgBox(ResultMsg, MsgBoxStyle.Information, _
                             "SelvaLia.com")
                            ConfirmSend = True
                        Else
                            MsgBox("تم إرسال صفر رسالة نصية", _
                            MsgBoxStyle.Information, "SelvaLia.com")
                            ConfirmSend = True
                        End If

                        ' ConfirmSend is True on every path that reaches here, including the
                        ' zero-number case.
                        intExcelRows = Nothing
                        objProgressWin.Dispose()
                        Cursor = Cursors.Default
                        ConfirmSend = True
                    End If
                End With
            End If
        Catch objException As Exception
            ' Any exception shows its full text and returns False. This includes CLng on a bad
            ' start row and a failed cell read.
            Cursor = Cursors.Default
            MsgBox(objException.ToString())
            ConfirmSend = False
        Finally
            ' Runs on every exit from the Try, including the early Exit Function and Return
            ' statements, so the progress window is closed even after a cancel.
            objProgressWin.Dispose()
        End Try
        Return ConfirmSend
    End Function

    ''' <summary>
    ''' Returns the listed characters that occur in _Msg, each followed by a comma, in reverse list
    ''' order. For example, "a{b~" gives "~,{,". The result is empty when none occur.
    ''' </summary>
    Public Function SplCharacters(ByVal _Msg As String, _
                                    ByVal SplChars As String) As String
        Dim rtnStr As String = ""

        Try
            For Each ec As String In SplChars.Split(",")
                If _Msg.Contains(ec) Then rtnStr = ec & "," & rtnStr
            Next

        Catch ex As Exception

        End Try

        Return rtnStr
    End Function

    ''' <summary>
    ''' Adds one to the plain length for each occurrence of each listed character, counting
    ''' occurrences as split parts minus one. For example, "hi~~" splits into 3 parts on "~", giving
    ''' 4 + 2 = 6. If an exception occurs, the length counted so far is returned.
    ''' </summary>
    Public Function GetMessageLength(ByVal _Msg As String, _
                                        ByVal SplChars As String) As Integer
        Dim rtnLen As Integer = 0
        Dim spCountWord As Integer = 0
        rtnLen = _Msg.Length
        Try
            For Each ec As String In SplChars.Split(",")
                rtnLen = rtnLen + (_Msg.Split(ec).Length - 1)
            Next

        Catch ex As Exception

        End Try
        Return rtnLen
    End Function

    Public Function SendUnicodeSMS() As Boolean

        Dim _ExcelRowCnt As Long
        Dim _ExcelRowCntEnd As Long
        Dim ConfirmSend As Boolean
        Dim intSmsCount As Integer
        Dim ResultMsg As String
        Dim strCellDataList As String = ""
        Dim strMobileNumberList As String = ""
        Dim intExcelRows() As Long = Nothing
        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim objProgressWin As New FrmDisplay
        Dim strSenderName As String = Nothing
        ' Fixed tos value for this path, since flash is refused just below.
        Dim strPassFlash As String = "OL"
        ' The running message text. It becomes hex-coded, either right away when there are no
        ' placeholders or after all placeholders have been replaced.
        Dim strMsg1 As String = Nothing

        ' A ticked flash box is cleared and the call returns False with a notice, before any login
        ' or row work. The Else only sets the same unticked state.
        If FlashCheckBox.Checked = True Then
            MsgBox("رسائل الفلاش غير مدعومة")
            FlashCheckBox.Checked = False
            Exit Function
        Else
            FlashCheckBox.Checked = False
        End If


        Try


            If Not IsUserLoggedIn Then
                Dim _dlgFrmLogin As New FrmLogin()
                _dlgFrmLogin.ShowDialog()
            End If

            If IsUserLoggedIn Then
                Dim mblnMoreChars As Boolean = False
                ConfirmSend = False

                ' Row selection follows the SendSMS rules, including the end taken from the
                ' largest listed row and the {0} parse-failure check.
                If optRowRange.Checked = True Then
                    _ExcelRowCnt = CLng(txtStartRow.Text)
                    _ExcelRowCntEnd = CLng(Val(txtEndRow.Text))
                ElseIf optRows.Checked = True Then
                    intExcelRows = Get_ExcelRows(Trim(txtRows.Text))
                    _ExcelRowCnt = intExcelRows(0)
                    _ExcelRowCntEnd = intExcelRows.Max()

                    If _ExcelRowCnt = 0 Then
                        txtRows.Focus()
                        MsgBox("صيغة غير صحيحة في نطاق الصفوف", MsgBoxStyle.Critical, "SelvaLia.com")
                        Exit Function
                    End If
                End If


                With oApp
                    If Not .ActiveSheet Is Nothing Then

                        Dim strMsgText As String = txtMsg1.Text
                        strMsgText = strMsgText.Replace(vbCrLf, vbLf)
                        Dim strMobCell As String

                        strMobCell = Trim(cmbMobileNumbersCell.Text)

                        If strMobCell = "" Then
                            MsgBox("صيغة غير صحيحة في الصف الأول", MsgBoxStyle.Critical, "SelvaLia.com")
                            Exit Function
                        End If

                        Dim i As Integer = 0
                        Dim chrPos As Integer = 1
                        Dim chrPosNext As Integer
                        Dim strColNames() As String = Nothing
                        Dim l As Long = 1
                        Dim j As Byte

                        Cursor = Cursors.WaitCursor

                        ' Same placeholder scan as in SendSMS: pairs of "#" give the column names,
                        ' and i ends as their count.
                        Do
                            chrPos = InStr(chrPos, strMsgText, "#")
                            If chrPos = 0 Then Exit Do
                            chrPosNext = InStr(chrPos + 1, strMsgText, "#")
                            If chrPosNext = 0 Then Exit Do
                            ReDim Preserve strColNames(i)
                            strColNames(i) = Mid(strMsgText, chrPos + 1, chrPosNext - chrPos - 1)
                            chrPos = chrPosNext + 1
                            i = i + 1
                        Loop

                        objProgressWin.Show()  ' opens progress win
                        objProgressWin.Label1.Text = _
                        "برجاء الانتظار – جاري إرسال رسائل نصية"
                        For j = 0 To 99
                            Application.DoEvents()
                        Next
                        Do
                            objProgressWin.Label1.Text = _
                            "برجاء الانتظار – جاري معالجة سجل رقم. " & CStr(_ExcelRowCnt)
                            Application.DoEvents()
                            If IsNumeric(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value) Then
                                Dim strCurrentMessage As String
                                strCurrentMessage = strMsgText


                                ' With no placeholders, the template is hex-coded as it is for
                                ' each row. With placeholders, strMsg1 stays plain so the #NAME#
                                ' marks can still be found, and is coded after the merge.
                                If i = 0 Then
                                    strMsg1 = conStringToHex(strCurrentMessage)
                                Else
                                    strMsg1 = strCurrentMessage
                                End If


                                If i > 0 Then
                                    For i = 0 To UBound(strColNames)


                                        If (_ExcelRowCnt > _ExcelRowCntEnd) Then
                                            GoTo outloop1
                                        End If

                                        ' Each replacement starts from strMsg1, which already
                                        ' carries the earlier ones, so all placeholders build up
                                        ' in one text.
                                        strCurrentMessage = Replace(strMsg1, "#" & strColNames(i) & "#", .ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value)
                                        strMsg1 = strCurrentMessage
                                        ' Record layout: hex(name) G hex(value), fields joined by
                                        ' H, each row ended by I. For example, name "B" with value
                                        ' "x" gives 0042G0078. An empty cell is coded as one
                                        ' space, 0020.
                                        If strCellDataList = "" Then
                                            strCellDataList = conStringToHex(strColNames(i)) & "G" & conStringToHex(CStr(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value))
                                        Else
                                            If Mid(strCellDataList, strCellDataList.Length) = "I" Then
                                                strCellDataList = strCellDataList & conStringToHex(strColNames(i)) & "G" & conStringToHex(CStr(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value))
                                            Else
                                                strCellDataList = strCellDataList & "H" & conStringToHex(strColNames(i)) & "G" & conStringToHex(CStr(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value))
                                            End If
                                        End If
                                    Next
                                    ' Codes the merged text only after every placeholder is
                                    ' replaced, because coding earlier would hide the # marks.
                                    strMsg1 = conStringToHex(strMsg1)

                                    If strCellDataList <> "" Then
                                        strCellDataList = strCellDataList & "I"
                                    End If

                                End If
                                ' Counts this row for the result message and as the index into the
                                ' preview arrays, as in SendSMS.
                                intSmsCount = intSmsCount + 1
                                If IsNumeric(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value) Then
                                    If strMobileNumberList = "" Then
                                        strMobileNumberList = CStr(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value)
                                    Else
                                        strMobileNumberList = strMobileNumberList & "," & .ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value
                                    End If
                                Else

                                    ' Same stop-or-fail rules for a non-numeric second read as in
                                    ' SendSMS.
                                    If optRowRange.Checked = True Then
                                        If _ExcelRowCntEnd = 0 Then
                                            If i = 0 Then
                                                If strMobileNumberList = "" Then
                                                    MsgBox("رقم جوال غير صحيح في العمود ... " & strMobCell & _ExcelRowCnt, MsgBoxStyle.Critical, "SelvaLia.com")
                                                End If
                                                Exit Do
                                            End If
                                        ElseIf _ExcelRowCnt > _ExcelRowCntEnd Then
                                            Exit Do
                                        End If
                                    End If

                                    objProgressWin.Dispose()
                                    Cursor = Cursors.Default
                                    MsgBox("رقم جوال غير صحيح في العمود ... " & strMobCell & _ExcelRowCnt, MsgBoxStyle.Critical, "SelvaLia.com")
                                    Exit Function
                                End If

                                ' Past 280 hex digits, which is more than 70 code units at four
                                ' digits each, mblnMoreChars is set without asking the user.
                                If Len(strMsg1) > 280 And mblnMoreChars = False Then
                                    Cursor = Cursors.Default
                                    mblnMoreChars = True
                                    Cursor = Cursors.WaitCursor
                                End If
                                If Len(Trim(strMsg1)) <= 0 Then
                                    objProgressWin.Dispose()
                                    Cursor = Cursors.Default
                                    MsgBox("الرسالة النصية فارغة في هذا الصف(" & _ExcelRowCnt & ")", MsgBoxStyle.Information, "SelvaLia.com")
                                    Exit Function
                                End If
                                If chk_preview_send.Checked = True Then
                                    ReDim Preserve msgarray(intSmsCount)
                                    ReDim Preserve mnoArray(intSmsCount)
                                    ' The preview gets the plain merged text, not the hex form.
                                    ' With no placeholders this is the template itself.
                                    msgarray(intSmsCount) = strCurrentMessage
                                    mnoArray(intSmsCount) = Replace(Replace(CStr(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value), ".", ""), "-", "")
                                End If

                            End If
                            ' Rows advance exactly as in SendSMS: range mode stops at the end row,
                            ' and list mode stops after the last entry.
                            If optRowRange.Checked = True Then
                                If _ExcelRowCnt >= _ExcelRowCntEnd Then Exit Do ''' To Stop looping for thousand time
                                _ExcelRowCnt = _ExcelRowCnt + 1
                            End If

                            If optRows.Checked = True Then
                                If l > UBound(intExcelRows) Then Exit Do
                                _ExcelRowCnt = intExcelRows(l)
                                l = l + 1
                            End If

                        Loop
outloop1:
                        strColNames = Nothing
                        If chk_preview_send.Checked = True Then
                            If intSmsCount > 0 Then
                                ' Reset before the preview opens, so a True left from an earlier
                                ' run cannot carry over.
                                ContinueFromPreview = False
                                With New frmPreviewSMS
                                    .ShowDialog()
                                    If ContinueFromPreview = True Then
                                        GoTo SendMessage1
                                    Else

                                        intExcelRows = Nothing
                                        msgarray = Nothing
                                        mnoArray = Nothing
                                        .Dispose()
                                        Exit Function

                                    End If
                                End With
                            Else
                                MsgBox("لا يوجد رقم جوال في نطاق محدد.", MsgBoxStyle.Information, "www.selvalia.com")
                                intExcelRows = Nothing
                                Exit Function
                            End If
                        End If
SendMessage1:
                        msgarray = Nothing
                        mnoArray = Nothing

                        If Len(strCellDataList) > 0 AndAlso Mid(strCellDataList, strCellDataList.Length) = "I" Then
                            strCellDataList = Mid(strCellDataList, 1, Len(strCellDataList) - 1)
                        End If

                        objProgressWin.Label1.Text = "برجاء الانتظار – جاري ارسال رسائل نصية " & CStr(intSmsCount)
                        Application.DoEvents()

                        If strMobileNumberList <> "" Then
                            Dim SendSMSResponse As String
                            Dim strPostInfo As String
                            ' Falls back to the fixed default sender name when no sender ID is
                            ' selected.
                            strSenderName = Combo_SenderID.SelectedItem
                            If String.IsNullOrEmpty(strSenderName) Then
                                strSenderName = "SOLNEVAN"
                            End If

                            strPostInfo = "mobilenumber=" & strMobileNumberList
                            ' The template is hex-coded from strMsgText with its #NAME# marks
                            ' still in place, and MMCellData carries the G/H/I record. Both go
                            ' URL-encoded, and the ver field here is 1.2.
                            strPostInfo = strPostInfo & "&message=" & HttpUtility.UrlEncode(conStringToHex(strMsgText))
                            strPostInfo = strPostInfo & "&MMCellData=" & HttpUtility.UrlEncode(strCellDataList)
                            strPostInfo = strPostInfo & "&user=" & HttpUtility.UrlEncode(Trim(gstrSMSUserName))
                            strPostInfo = strPostInfo & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                            strPostInfo = strPostInfo & "&ver=1.2"
                            ' POST UNICODE MESSAGE INFORMATION
                            strPostInfo = strPostInfo & "&sendername=" & System.Web.HttpUtility.UrlEncode(Trim(strSenderName))
                            strPostInfo = strPostInfo & "&tos=" & strPassFlash

                            ' Scheduler posting works as in SendSMS, with the same trims of the
                            ' stored name and minute offset.
                            If chkSetScheduler.Checked = True Then

                                If Mid(strSchedulerNames, 1, 1) = Chr(127) Then
                                    strSchedulerNames = Mid(strSchedulerNames, 2, Len(strSchedulerNames) - 1)
                                End If

                                If Mid(ScheduledAfterMinutes, 1, 1) = "," Then
                                    ScheduledAfterMinutes = Mid(ScheduledAfterMinutes, 2, Len(ScheduledAfterMinutes) - 1)
                                End If

                                strPostInfo = strPostInfo & "&schedulerName=" & System.Web.HttpUtility.UrlEncode(strSchedulerNames)

                                strPostInfo = strPostInfo & "&ScheduledAfterMinutes=" & ScheduledAfterMinutes

                                SendSMSResponse = oClsPostInfo.PostInfo _
                                ("SMS_Excel_1/SaveSchedulerData_Excel.aspx", strPostInfo)

                            Else

                                ' Up to 1000 numbers go to the Unicode page and more go to the
                                ' bulk page. The count is taken from the comma-split list.
                                If strMobileNumberList.Split(",").Length <= 1000 Then
                                    SendSMSResponse = oClsPostInfo.PostInfo("SMS_Excel_1/Save_UnicodeExcelData_v1.asp", strPostInfo)
                                Else
                                    SendSMSResponse = oClsPostInfo.PostInfo("SMS_Excel_1/SaveBulkSMS.aspx", strPostInfo)
                                End If

                            End If


                            ' Same status-code mapping as in SendSMS. The text is shown once,
                            ' after the progress window is closed.
                            Select Case SendSMSResponse

                                Case "000"
                                    If chkSetScheduler.Checked = True Then
                                        ResultMsg = intSmsCount & " تم جدولة الرسالة (الرسائل) النصية بنجاج – سيتم الخصم من الائتمان وقت إرسال الرسالة النصية!!!"
                                    Else
                                        ResultMsg = intSmsCount & " تم إرسال الرسالة النصية"

                                    End If

                                Case "001"
                                    ResultMsg = "  رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com "

                                Case "002"
                                    ResultMsg = "اسم مستخدم غير صحيح "

                                Case "003"
                                    ResultMsg = "كلمة مرور غير صحيحة "

                                Case "0110"
                                    ResultMsg = "تم تجميد حسابكم "


                                Case "<ERROR>"
                                    ResultMsg = "حدث خطأ أثناء إرسال الرسائل النصية "


                                Case Else
                                    ResultMsg = SendSMSResponse

                            End Select
                            objProgressWin.Dispose()
                            ConfirmSend = True
                        Else
                            ' The zero-number case only sets the text here; the shared message box
                            ' below shows it.
                            ResultMsg = "تم إرسال صفر رسالة نصية"
                            ConfirmSend = True
                        End If

                        intExcelRows = Nothing
                        objProgressWin.Dispose()
                        MsgBox(ResultMsg, MsgBoxStyle.Information, "SelvaLia.com")
                        Cursor = Cursors.Default
                        ConfirmSend = True

                    End If
                End With
            End If
        Catch objException As Exception
            ' Shows the full exception text and returns False, as SendSMS does.
            Cursor = Cursors.Default
            MsgBox(objException.ToString())
            ConfirmSend = False
        Finally
            objProgressWin.Dispose()
        End Try
        Return ConfirmSend
    End Function

    ''' <summary>
    ''' Unicode send variant that keeps SendSMS's Chr(1)/Chr(2)/Chr(127) record layout and hex-codes
    ''' the whole record once at the end. It has no preview, scheduler, sender name, flash or bulk
    ''' page. It merges placeholders before checking the mobile cell, and a non-numeric mobile cell
    ''' there stops the walk or ends the call instead of being passed over.
    ''' </summary>
    Public Function oldSendUnicodeSMS() As Boolean

        Dim _ExcelRowCnt As Long
        Dim _ExcelRowCntEnd As Long
        Dim ConfirmSend As Boolean
        Dim strMobileNumberList As String = ""
        Dim strCurrMsg As String = ""
        Dim intExcelRows() As Long = Nothing
        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim objProgressWin As New FrmDisplay

        Try


            If Not IsUserLoggedIn Then
                Dim _dlgFrmLogin As New FrmLogin()
                _dlgFrmLogin.ShowDialog()
            End If

            If IsUserLoggedIn Then
                Dim mblnMoreChars As Boolean = False
                ConfirmSend = False

                If optRowRange.Checked = True Then

                    _ExcelRowCnt = CLng(txtStartRow.Text)
                    _ExcelRowCntEnd = CLng(Val(txtEndRow.Text))
                ElseIf optRows.Checked = True Then

                    intExcelRows = Get_ExcelRows(Trim(txtRows.Text))
                    _ExcelRowCnt = intExcelRows(0)
                    If _ExcelRowCnt = 0 Then
                        txtRows.Focus()
                        MsgBox("رقم جوال غير صحيح في العمود ...", _
                                MsgBoxStyle.Critical, "SelvaLia.com")
                        Exit Function
                    End If
                End If


                With oApp
                    If Not .ActiveSheet Is Nothing Then

                        ' The template is trimmed here, unlike in the other two send methods, so
                        ' leading and trailing spaces are not sent.
                        Dim strMsgText As String = Trim(txtMsg1.Text)
                        strMsgText = strMsgText.Replace(vbCrLf, vbLf)


                        Dim strMobCell As String


                        strMobCell = Trim(cmbMobileNumbersCell.Text)

                        If strMobCell = "" Then
                            MsgBox("صيغة غير صحيحة في الصف الأول", MsgBoxStyle.Critical, "SelvaLia.com")
                            Exit Function
                        End If


                        Dim i As Integer = 0
                        Dim chrPos As Integer = 1
                        Dim chrPosNext As Integer
                        Dim strColNames() As String = Nothing
                        Dim l As Long = 1
                        Dim j As Byte
                        Cursor = Cursors.WaitCursor

                        Do
                            chrPos = InStr(chrPos, strMsgText, "#")
                            If chrPos = 0 Then Exit Do
                            chrPosNext = InStr(chrPos + 1, strMsgText, "#")
                            If chrPosNext = 0 Then Exit Do
                            ReDim Preserve strColNames(i)
                            strColNames(i) = Mid(strMsgText, chrPos + 1, chrPosNext - chrPos - 1)
                            chrPos = chrPosNext + 1
                            i = i + 1
                        Loop

                        objProgressWin.Show()  ' opens progress win
                        objProgressWin.Label1.Text = _
                        "برجاء الانتظار – جاري إرسال رسائل نصية"
                        For j = 0 To 99
                            Application.DoEvents()
                        Next
                        Do
                            Dim strCurrentMessage As String
                            strCurrentMessage = strMsgText

                            ' Placeholder merging happens before the mobile check, with i reused
                            ' as the loop index just as in SendSMS.
                            If i > 0 Then
                                For i = 0 To UBound(strColNames)
                                    If (_ExcelRowCnt > _ExcelRowCntEnd) Then
                                        GoTo outloop
                                    End If

                                    strCurrentMessage = Replace(strCurrentMessage, "#" & strColNames(i) & "#", .ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value)
                                    ' Same layout as SendSMS. Whether the previous row is closed
                                    ' is read from the last character of strCurrMsg instead of
                                    ' from a flag.
                                    If strCurrMsg = "" Then
                                        strCurrMsg = strColNames(i) & Chr(1) & Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), "")
                                    Else
                                        If Mid(strCurrMsg, strCurrMsg.Length) = Chr(127) Then
                                            strCurrMsg = strCurrMsg & strColNames(i) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), ""), Chr(2), "")
                                        Else
                                            strCurrMsg = strCurrMsg & Chr(2) & strColNames(i) & Chr(1) & Replace(Replace(Replace(.ActiveSheet.Range(strColNames(i) & _ExcelRowCnt).Value, Chr(1), ""), Chr(127), ""), Chr(2), "")
                                        End If
                                    End If
                                Next
                                If strCurrMsg <> "" Then
                                    strCurrMsg = strCurrMsg & Chr(127)
                                End If
                            End If

                            ' The only mobile check in this method. See SendSMS for the stop rules
                            ' of the non-numeric branch.
                            If IsNumeric(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value) Then
                                If strMobileNumberList = "" Then
                                    strMobileNumberList = CStr(.ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value)
                                Else
                                    strMobileNumberList = strMobileNumberList & "," & .ActiveSheet.Range(strMobCell & _ExcelRowCnt).Value
                                End If
                            Else
                                If optRowRange.Checked = True Then
                                    If _ExcelRowCntEnd = 0 Then
                                        If i = 0 Then
                                            If strMobileNumberList = "" Then
                                                MsgBox("رقم جوال غير صحيح في العمود ... " & strMobCell & _ExcelRowCnt, MsgBoxStyle.Critical, "SelvaLia.com")
                                            End If
                                            Exit Do
                                        End If
                                    ElseIf _ExcelRowCnt > _ExcelRowCntEnd Then

                                        Exit Do
                                    End If
                                End If

                                objProgressWin.Dispose()
                                Cursor = Cursors.Default
                                MsgBox("رقم جوال غير صحيح في العمود ... " & strMobCell & _ExcelRowCnt, MsgBoxStyle.Critical, "SelvaLia.com")
                                Exit Function
                            End If
                            ' The first row over 70 characters asks once for the whole call;
                            ' Cancel ends with False and nothing posted.
                            If Len(strCurrentMessage) > 70 And mblnMoreChars = False Then

                                objProgressWin.Dispose()

                                Cursor = Cursors.Default
                                If MsgBox( _
                                    "تحتوي الرسالة النصية على أكثر من 70 حرف للصف" & _
                                    "(" & _ExcelRowCnt & ")." & vbCrLf & "هل ترغب في إراسل أكثر من 70 حرف." _
                                    , MsgBoxStyle.OkCancel, "SelvaLia.com") = MsgBoxResult.Ok Then
                                    mblnMoreChars = True
                                    Cursor = Cursors.WaitCursor
                                    objProgressWin.ShowDialog()
                                    objProgressWin.Label1.Text = "برجاء الانتظار – جاري إرسال رسائل نصية"
                                Else
                                    Exit Function
                                End If
                            End If
                            If Len(Trim(strCurrentMessage)) <= 0 Then
                                objProgressWin.Dispose()
                                Cursor = Cursors.Default
                                MsgBox("الرسالة النصية فارغة في هذا الصف(" & _
                                    _ExcelRowCnt & ")", _
                                    MsgBoxStyle.Information, "SelvaLia.com")
                                Exit Function
                            End If

                            ' Range mode stops at the end row and list mode after the last entry,
                            ' as in the other two methods.
                            If optRowRange.Checked = True Then
                                If _ExcelRowCnt >= _ExcelRowCntEnd Then
                                    Exit Do
                                End If
                                _ExcelRowCnt = _ExcelRowCnt + 1
                            End If

                            If optRows.Checked = True Then
                                If l > UBound(intExcelRows) Then
                                    Exit Do
                                End If
                                _ExcelRowCnt = intExcelRows(l)
                                l = l + 1
                            End If

                        Loop
outloop:
                        strColNames = Nothing
                        ' Removes the last Chr(127) before coding, so the record ends on a value.
                        If strCurrMsg.Length > 0 AndAlso Mid(strCurrMsg, strCurrMsg.Length) = Chr(127) Then
                            strCurrMsg = Mid(strCurrMsg, 1, Len(strCurrMsg) - 1)
                        End If

                        If strMobileNumberList <> "" Then
                            Dim SendSMSResponse As String
                            Dim strPostInfo As String = "mobilenumber=" & strMobileNumberList

                            ' The template and the whole record are hex-coded, separators
                            ' included, so Chr(1), Chr(2) and Chr(127) become 0001, 0002 and 007F.
                            ' An empty record is sent as 0020.
                            strPostInfo = strPostInfo & "&message=" & HttpUtility.UrlEncode(conStringToHex(strMsgText))
                            strPostInfo = strPostInfo & "&MMCellData=" & HttpUtility.UrlEncode(conStringToHex(strCurrMsg))
                            strPostInfo = strPostInfo & "&user=" & Trim(gstrSMSUserName)
                            strPostInfo = strPostInfo & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                            strPostInfo = strPostInfo & "&ver=1.2"
                            ' POST UNICODE MESSAGE INFORMATION
                            SendSMSResponse = oClsPostInfo.PostInfo("SMS_Excel_1/SaveExcelData.asp", strPostInfo)

                            Dim ResultMsg As String

                            Select Case SendSMSResponse

                                ' The count is worked out rather than counted. In range mode the
                                ' loop stops with _ExcelRowCnt on the end row, so start 2 and end
                                ' 11 give 11 + 1 - 2 = 10. In list mode it is the number of listed
                                ' rows.
                                Case "000"
                                    If optRowRange.Checked = True Then
                                        ResultMsg = (_ExcelRowCnt + 1 - CDbl(txtStartRow.Text)) & " تم إرسال الرسالة النصية"
                                    Else
                                        ResultMsg = UBound(intExcelRows) + 1 & " تم إرسال الرسالة النصية"
                                    End If

                                Case "001"
                                    ResultMsg = "  " & _
                                    "رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من " & _
                                    "SelvaLia.com "
                                Case "002"
                                    ResultMsg = "اسم مستخدم غير صحيح "
                                Case "003"
                                    ResultMsg = "كلمة مرور غير صحيحة "

                                Case "0110"

                                    ResultMsg = "تم تجميد حسابكم "


                                Case "<ERROR>"
                                    ResultMsg = _
                                                "حدث خطأ أثناء إرسال الرسائل النصية "

                                Case Else
                                    ' Unknown replies show a generic failure with a retry hint
                                    ' instead of the raw reply.
                                    ResultMsg = "حدث خطأ أثناء إرسال الرسائل النصية ." & vbCrLf & "رجاء المحاولة بعد قليل"
                            End Select
                            objProgressWin.Dispose()
                            MsgBox(ResultMsg, MsgBoxStyle.Information, _
                             "SelvaLia.com")
                            ConfirmSend = True
                        Else
                            MsgBox("0 تم إرسال الرسالة النصية", MsgBoxStyle.Information, "SelvaLia.com")
                            ConfirmSend = True
                        End If

                        intExcelRows = Nothing
                        objProgressWin.Dispose()
                        Cursor = Cursors.Default
                        ConfirmSend = True

                    End If
                End With
            End If
        Catch objException As Exception
            Cursor = Cursors.Default
            MsgBox(objException.ToString)
            ConfirmSend = False

        Finally
            objProgressWin.Dispose()
        End Try
        Return ConfirmSend
    End Function

    ''' <summary>
    ''' Expands a list such as "2-4,7" into {2,3,4,7}, keeping the listed order and any duplicates.
    ''' A descending range such as "9-5" adds nothing, because the For counts upward. Any parse
    ''' error, for example an empty item or a non-number, turns the whole result into {0}, which the
    ''' callers refuse.
    ''' </summary>
    Private Function Get_ExcelRows(ByVal strRows As String) As Long()
        Dim intExcelRows() As Long = Nothing
        Dim LoopCnt As Long
        Dim arrRows() As String
        Dim i, j As Long

        Try
            arrRows = Split(strRows, ",")
            LoopCnt = 0
            For i = 0 To UBound(arrRows)
                If InStr(1, arrRows(i), "-") > 0 Then
                    ' The bounds are the text before and after the first dash, so "2-19" runs from
                    ' 2 to 19, and "-5" fails on its empty start.
                    For j = CLng(Mid(arrRows(i), 1, InStr(1, arrRows(i), "-") - 1)) To CLng(Mid(arrRows(i), InStr(1, arrRows(i), "-") + 1))
                        ReDim Preserve intExcelRows(LoopCnt)
                        intExcelRows(LoopCnt) = j
                        LoopCnt = LoopCnt + 1
                    Next
                Else
                    ' A single row uses a one-pass For, so both branches share the same append
                    ' steps.
                    For j = CLng(arrRows(i)) To CLng(arrRows(i))
                        ReDim Preserve intExcelRows(LoopCnt)
                        intExcelRows(LoopCnt) = j
                        LoopCnt = LoopCnt + 1
                    Next
                End If
            Next
            arrRows = Nothing
            Get_ExcelRows = intExcelRows
        Catch Except As Exception
            ' Replaces any partial result with {0}, the value callers test for.
            ReDim intExcelRows(0)
            intExcelRows(0) = 0
            Get_ExcelRows = intExcelRows
        End Try
    End Function

    ''' <summary>
    ''' Selects the whole worksheet column named in the mobile column box. Any error is shown in
    ''' full.
    ''' </summary>
    Private Sub cmbMobileNumbersCell_Click()
        Try
            If (Not oApp Is Nothing) Then
                oApp.ActiveWorkbook.ActiveSheet.Columns(cmbMobileNumbersCell.Text).Select()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dispose()
    End Sub

    ''' <summary>
    ''' Checks the input before SendSMS. A workbook must be open; in range mode both rows must be
    ''' numeric, above zero and in order; the message must not be blank. With the scheduler ticked,
    ''' the name length, the clock year and a future date and time are checked and confirmed, and
    ''' the offset and name are stored. A row list is checked later by Get_ExcelRows.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Try

            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("دفتر العمل غير موجود. رجاء التحقق", _
                    MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If


            If optRowRange.Checked = True Then
                If Trim(txtStartRow.Text) = "" Then
                    txtStartRow.Text = ""
                    txtStartRow.Focus()
                    MsgBox("رجاء إدخال صف البداية", _
                        MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                ElseIf Not IsNumeric(Trim(txtStartRow.Text)) Then
                    txtStartRow.Focus()
                    MsgBox("ينبغي أن يكون صف البداية عددي فقط", _
                        MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If
                ' Comparing the trimmed text with 0 makes VB convert it to a number. The text is
                ' known to be numeric at this point.
                If Trim(txtStartRow.Text) <= 0 Then
                    txtStartRow.Focus()
                    MsgBox("ينبغي أن يكون صف البداية أكثر من صفر", _
                        MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                ' An end row is required in range mode. Blank text is refused, and non-numeric
                ' text is refused with its own message.
                If Trim(txtEndRow.Text) <> "" Then
                    If Not IsNumeric(Trim(txtEndRow.Text)) Then
                        txtEndRow.Focus()
                        MsgBox("يجب ان تكون نهاية الصف بالأرقام فقط", _
                            MsgBoxStyle.Information, "SelvaLia.com")
                        Exit Sub
                    End If
                Else
                    txtEndRow.Text = ""
                    txtEndRow.Focus()
                    MsgBox("برجاء إدخال صف النهاية", _
                        MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If

                If Trim(txtEndRow.Text) <= 0 Then
                    txtEndRow.Focus()
                    MsgBox("ينبغي أن يكون صف النهاية أكثر من صفر", MsgBoxStyle.Information, "SelvaLia.com")
                    Exit Sub
                End If
                If Trim(txtEndRow.Text) <> "" Then
                    ' A start row after the end row is refused, so start 10 with end 5 stops here.
                    If CLng(Trim(txtStartRow.Text)) > CLng(Trim(txtEndRow.Text)) Then
                        txtEndRow.Focus()
                        MsgBox("ينبغي أن يكون صف النهاية أكبر من صف البداية", MsgBoxStyle.Information, "SelvaLia.com")
                        Exit Sub
                    End If
                End If

            End If

            ' Whitespace-only text counts as blank and is cleared before focus returns to the box.
            If Trim(txtMsg1.Text) = "" Then
                txtMsg1.Text = ""
                txtMsg1.Focus()
                MsgBox("رجاء إدخال الرسالة", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            If chkSetScheduler.Checked = True Then

                If Len(txt_SchedulerName.Text) < 4 Then
                    MsgBox("ينبغي أن يتضمن لقب المجدول على 6 أحرف كحد أدنى.")
                    txt_SchedulerName.Focus()
                    Exit Sub
                End If

                ' A clock year below the fixed minimum is treated as a wrong system clock and
                ' stops the send.
                If Year(Now()) < 2012 Then
                    MsgBox("رجاء تصحيح ساعة نظامك ومعاودة الإرسال مرة أخرى.", MsgBoxStyle.Information, "www.selvalia.com")
                    Exit Sub
                End If

                ' The date text is built from month name, day, year and time and read by CDate in
                ' the current culture. Text CDate cannot read raises an exception that the outer
                ' Catch shows. A past time goes to the Else.
                If IsDate(CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text)) _
                And (CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text) > Now()) Then ' Date from scheduler dropdown compare

                Else
                    MsgBox("رجاء اختبار تاريخ ووقت أكثر من ... '" & Now(), MsgBoxStyle.Information, "www.selvalia.com")
                    combo_year.SelectedIndex = 0
                    ' Month() is 1-based and the combo is 0-based, so the current month is
                    ' selected by Month - 1.
                    combo_month.SelectedIndex = Month(Now()) - 1
                    Exit Sub
                End If

                ' Whole minutes from now until the chosen time, stored as text. A time 90 minutes
                ' ahead gives "90".
                ScheduledAfterMinutes = DateDiff(DateInterval.Minute, Now(), CDate(combo_month.Text & "/" & combo_dd.Text & "/" & combo_year.Text & " " & combo_Times.Text))

                ' Adds the offset back to the current time, so the confirmation shows the time the
                ' offset actually stands for.
                Dim strScheduledDate As String = DateAdd(DateInterval.Minute, CInt(ScheduledAfterMinutes), Now()).ToString("dddd dd MMM yyyy hh:mm tt")

                If MsgBox("هل أنت متأكد أنك تريد ضبط المجدول على وضعية تشغيل " & vbLf & "'" & _
                strScheduledDate & "'" _
                , MsgBoxStyle.Information Or MsgBoxStyle.YesNo, _
                "www.selvalia.com") = MsgBoxResult.No Then Exit Sub

                ' Stored for SendSMS, which posts it only while the scheduler box is still ticked.
                strSchedulerNames = txt_SchedulerName.Text
            End If
            ' The result is not used here. SendSMS reports to the user itself.
            SendSMS()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills both column lists with A to Z, then AA, AB and so on up to IV: 26 + 8 x 26 + 22 = 256
    ''' names. ColNo1 starts at 64, one below the code of A, and that first pass adds single
    ''' letters. From 65 on it adds two-letter names. It stops right after IV and selects the first
    ''' entry, A.
    ''' </summary>
    Private Sub BuildCells()
        Dim ColNo1 As Byte = 64
        Dim ColNo2 As Byte
        Try
            Do Until ColNo1 = 91
                ColNo2 = 65
                Do Until ColNo2 = 91
                    If ColNo1 > 64 Then ' 65 Corresponds to Letter A of the Alphabet.
                        cmbMobileNumbersCell.Items.Add(Chr(ColNo1) & Chr(ColNo2))
                        lstExcelCells.Items.Add(Chr(ColNo1) & Chr(ColNo2))
                    Else
                        cmbMobileNumbersCell.Items.Add(Chr(ColNo2))
                        lstExcelCells.Items.Add(Chr(ColNo2))
                    End If

                    If Chr(ColNo1) & Chr(ColNo2) = "IV" Then
                        lstExcelCells.SelectedIndex = 0
                        cmbMobileNumbersCell.SelectedIndex = 0
                        Exit Sub
                    End If


                    ColNo2 = ColNo2 + 1
                Loop
                ColNo1 = ColNo1 + 1
            Loop

        Catch e As Exception
            MsgBox(e.ToString)
        End Try
    End Sub

    Private Sub frmSendSMS_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    ''' <summary>
    ''' Builds the column lists and fetches templates and sender IDs when none are listed. It then
    ''' fills the year box with this year and the next five, the month box with month names in the
    ''' current culture, and the time box with five-minute slots, preselecting this month and the
    ''' first slot not before now.
    ''' </summary>
    Private Sub frmSendSMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BuildCells()
        ' 280 is the collapsed height; chkSetScheduler_CheckedChanged switches between 280 and
        ' 400.
        Me.Height = 280

        If combo_display_MsgNames.Items.Count < 1 Then
            GetUserTemplates()
        End If
        ' With no templates, ticking the save box raises SaveMsgChkBox_CheckedChanged, which shows
        ' the name box and save button.
        If combo_display_MsgNames.Items.Count = 0 Then
            SaveMsgChkBox.Checked = True
            btn_getTemplates.Visible = False
        End If
        If combo_display_MsgNames.Items.Count > 0 Then
            btn_getTemplates.Visible = False
            txt_MsgName.Visible = False
        End If

        Dim intCurrentYear As Integer = DatePart(DateInterval.Year, Now)

        ' ..:Fill Year ComboBox to allow caller to choose Start Year:.. 
        For startYear As Integer = intCurrentYear To DatePart(DateInterval.Year, Now) + 5
            combo_year.Items.Add(startYear)
        Next

        '..:Month initialize:..
        combo_year.SelectedIndex = 0

        ' The year was selected above while the month box was still empty, so the year handler
        ' built no days. Selecting the month below builds them. January of a fixed year is only a
        ' base for getting month names through AddMonths.
        Dim year1 As DateTime = New DateTime(2000, 1, 1)

        For i As Integer = 0 To 11
            Dim MonthOfYear As DateTime = year1.AddMonths(i)
            combo_month.Items.Add(MonthOfYear.ToString("MMMM"))
        Next

        ' Selecting by name raises combo_month_SelectedIndexChanged, which fills the day box for
        ' the chosen year and month.
        combo_month.SelectedItem = Now.ToString("MMMM")
        '..:Fills combo_Time with time information:..

        Dim dtNow As DateTime = Now
        Dim myDate1 As DateTime = New DateTime(2000, 1, 1)
        Dim myTimes As String
        ' Steps from midnight in five-minute slots until the time of day wraps back to zero. This
        ' gives 288 entries, from 12:00 AM to 11:55 PM.
        Do
            myTimes = myDate1.ToString("hh:mm tt")
            myDate1 = myDate1.AddMinutes(5)
            combo_Times.Items.Add(myTimes)

        Loop Until myDate1.TimeOfDay = TimeSpan.Zero

        For intTime As Integer = 0 To combo_Times.Items.Count - 1
            ' CDate of a time-only text and TimeValue both fall on the same base date, so only
            ' times of day are compared. After the last slot has passed, nothing is selected.
            If CDate(combo_Times.Items(intTime)) >= TimeValue(dtNow) Then
                combo_Times.SelectedIndex = intTime
                Exit For
            End If
        Next
    End Sub


    Private Sub lstExcelCells_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstExcelCells.DoubleClick
        cmdAddCellToSMS_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Inserts #COL# at the caret, replacing any selected text, moves the caret past the mark and
    ''' selects that column in Excel. For example, "Hi " with the caret at 3 and column B gives "Hi
    ''' #B#" with the caret at 6.
    ''' </summary>
    Private Sub cmdAddCellToSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCellToSMS.Click
        Dim strMsg1 As String
        Dim strMsg2 As String
        Try
            If oApp.ActiveWorkbook Is Nothing Then
                MsgBox("دفتر العمل غير موجود. رجاء التحقق", _
                    MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            End If
            oApp.ActiveWorkbook.ActiveSheet.Columns(lstExcelCells.Text).Select()
            ' Mid is 1-based. The first part is the text before the caret, and the second starts
            ' right after the selection, so the selected text is dropped.
            strMsg1 = Mid(txtMsg1.Text, 1, txtMsg1.SelectionStart)
            strMsg2 = Mid(txtMsg1.Text, (txtMsg1.SelectionStart + 1) + txtMsg1.SelectionLength)
            txtMsg1.Text = Replace(txtMsg1.Text, txtMsg1.SelectionStart, "")
            txtMsg1.Text = strMsg1 & "#" & lstExcelCells.Text & "#" & strMsg2 ' replaced "?" with "#" according to parser file
            txtMsg1.SelectionStart = Len(strMsg1 & "#" & lstExcelCells.Text & "#")

            txtMsg1.Focus()
        Catch objException As Exception
            MsgBox(objException.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only the row list box is editable in list mode; the range handler below does the reverse.
    ''' </summary>
    Private Sub optRows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRows.CheckedChanged
        txtStartRow.Enabled = False
        txtEndRow.Enabled = False
        txtRows.Enabled = True
    End Sub

    Private Sub optRowRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRowRange.CheckedChanged
        txtStartRow.Enabled = True
        txtEndRow.Enabled = True
        txtRows.Enabled = False
    End Sub


    Private Sub cmbMobileNumbersCell_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMobileNumbersCell.SelectedIndexChanged
        If (Not oApp Is Nothing) Then
            oApp.ActiveWorkbook.ActiveSheet.Columns(cmbMobileNumbersCell.Text).Select()
        End If
    End Sub

    ''' <summary>
    ''' True as soon as one character has a code above 255. Otherwise the function keeps its default
    ''' of False.
    ''' </summary>
    Private Function IsUnicode(ByVal str1 As String) As Boolean
        Dim i As Integer
        Try


            For i = 1 To str1.Length
                If AscW(Mid(str1, i, 1)) > 255 Then
                    IsUnicode = True
                    Exit For
                End If
            Next
        Catch objEx As Exception
            MsgBox("حدث خطأ في العثور على الكود الموحد.")
            IsUnicode = False
        End Try

    End Function

    ''' <summary>
    ''' Counts characters with codes above 255. For example, "ab" plus two Arabic letters gives 2.
    ''' SendSMS compares this count with its thresholds to offer the Unicode path.
    ''' </summary>
    Private Function IsUnicode_Cnt(ByVal str1 As String) As Integer

        Dim i As Integer
        Dim j As Integer = 0
        Try

            For i = 1 To str1.Length
                If AscW(Mid(str1, i, 1)) > 255 Then
                    j = j + 1
                End If
            Next
            Return j
        Catch objEx As Exception
            MsgBox("حدث خطأ في العثور على الكود الموحد.")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Codes each UTF-16 unit as exactly four uppercase hex digits by left-padding Hex with zeros
    ''' and keeping the last four. "A" gives 0041, and code 1575 gives 0627. Blank, whitespace-only
    ''' or Nothing input is coded as one space, 0020, so the result is never empty.
    ''' </summary>
    Private Function conStringToHex(ByVal str1 As String) As String
        Dim counter As Integer = 0
        Dim hexFieldStr As String = ""
        Dim currchr As String = ""

        If Trim("" & str1) = "" Then
            str1 = Space(1)
        End If

        For counter = 1 To str1.Length
            currchr = "0000" & Hex(AscW(Mid(str1, counter, 1)))
            hexFieldStr = hexFieldStr & Mid(currchr, currchr.Length - 3)
        Next
        Return hexFieldStr

    End Function
    ''' <summary>
    ''' Fetches saved templates and sender IDs in one request. Each template is name, |msg_name|,
    ''' text, followed by |msg_text|. Sender IDs follow |SenderIDs_Data| and each ends with |sid|.
    ''' The template, save and delete buttons and the name box are hidden at the end, whatever the
    ''' reply.
    ''' </summary>
    Private Sub GetUserTemplates()

        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim data1 As Integer

        Dim ReturnedMsg As String
        Dim strPostInfo As String = "getMsg=Yes"
        strPostInfo = strPostInfo & "&user=" & Trim(gstrSMSUserName)
        strPostInfo = strPostInfo & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
        strPostInfo = strPostInfo & "&ver=1.3"

        Dim ReturnedUserTemplates As String = oClsPostInfo.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", strPostInfo)

        Dim _splUserTemplates() As String
        ' The part after the last |msg_text| is not a template, as it may carry the sender data,
        ' so the loop below stops one part short.
        If InStr(1, ReturnedUserTemplates, "|msg_text|") <> 0 Then


            _splUserTemplates = Split(ReturnedUserTemplates, "|msg_text|")


            For data1 = 0 To _splUserTemplates.Length - 2

                ' The name is the text before |msg_name|, and the template text starts 10
                ' characters past that mark, which is the mark's length. "Promo|msg_name|Hello"
                ' gives "Promo" and "Hello".
                combo_display_MsgNames.Items.Add(Mid(_splUserTemplates(data1), 1, InStr(1, _splUserTemplates(data1), "|msg_name|") - 1))
                ' Slot data1 matches the combo's item index only because callers fetch into an
                ' empty combo.
                ReDim Preserve msg_Text_Template(data1)
                msg_Text_Template(data1) = Mid(_splUserTemplates(data1), InStr(1, _splUserTemplates(data1), "|msg_name|") + 10, Len(_splUserTemplates(data1)))

            Next
        End If

        'If it is a new account , don,t display sender id box and the disp_send_button
        If InStr(1, ReturnedUserTemplates, "|SenderIDs_Data|") <> 0 Then


            Dim Msgs1() As String
            Dim Senderids1() As String
            ' Index 1 is everything after the marker. Splitting it on |sid| leaves a last part
            ' after the final ID, which the loop skips. data1 ends equal to the number of IDs
            ' added, or 0 when there are none.
            Msgs1 = Split(ReturnedUserTemplates, "|SenderIDs_Data|")
            Senderids1 = Split(Msgs1(1), "|sid|")

            For data1 = 0 To UBound(Senderids1) - 1

                Combo_SenderID.Items.Add(Replace(Senderids1(data1), "|sid|", ""))

            Next

            'If there is only one senderid in db then select that into the list.
            If (data1 = 1) Then

                ' A single sender ID is selected at once, so SendSMS uses it without the user
                ' choosing.
                Combo_SenderID.SelectedIndex = 0
            End If

            'If senderids are present in the db.
            If (data1 >= 1) Then

                ' Any sender IDs show the picker and frame; with none, both stay hidden.
                Combo_SenderID.Visible = True
                SenderidFrame.Visible = True
                Disp_send_btn.Visible = False
            Else
                Combo_SenderID.Visible = False
                SenderidFrame.Visible = False
                Disp_send_btn.Visible = False
            End If

        Else

            ' Without sender data the reply is treated as a status code. An empty reply gives a
            ' connection and proxy hint.
            Select Case ReturnedUserTemplates
                Case "000"
                    ReturnedMsg = " تم إرسال الرسالة النصية"
                Case "001"
                    ReturnedMsg = "  رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com "
                Case "002"
                    ReturnedMsg = "اسم مستخدم غير صحيح "
                Case "003"
                    ReturnedMsg = "كلمة مرور غير صحيحة "
                Case "0110"
                    ReturnedMsg = "تم تجميد حسابكم "
                Case "<ERROR>"
                    ReturnedMsg = _
                                "حدث خطأ أثناء إرسال الرسائل النصية "
                Case ""
                    ReturnedMsg = "رجاء التحقق من اتصالك بالانترنت ومراجعة اعدادات البروكسي (الوكيل)"
                Case Else
                    ReturnedMsg = ReturnedUserTemplates
            End Select

        End If

        btn_getTemplates.Visible = False
        btn_DeleteMsg.Visible = False
        SaveMsgBtn.Visible = False
        txt_MsgName.Visible = False

    End Sub
    ''' <summary>
    ''' Ticking shows the name box with a prompt text and the save button. That prompt text is one
    ''' of the names SaveMsgBtn_Click refuses. Unticking hides both and shows delete, and shows the
    ''' fetch button only when no templates are listed.
    ''' </summary>
    Private Sub SaveMsgChkBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMsgChkBox.CheckedChanged
        If Not IsUserLoggedIn Then

            Dim _dlgFrmLogin As New FrmLogin()
            _dlgFrmLogin.ShowDialog()
        End If
        If SaveMsgChkBox.Checked = True Then
            txt_MsgName.Visible = True
            SaveMsgBtn.Visible = True

            txt_MsgName.Text = "أدخل اسم الرسالة"
            btn_getTemplates.Visible = False
            btn_DeleteMsg.Visible = False

        Else
            txt_MsgName.Visible = False
            SaveMsgBtn.Visible = False
            btn_DeleteMsg.Visible = True
            If combo_display_MsgNames.Items.Count < 1 Then
                btn_getTemplates.Visible = True
                btn_getTemplates.Left = 2760
                btn_getTemplates.Top = 1380
            End If
        End If
    End Sub
    Private Sub btn_getTemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_getTemplates.Click
        If Not IsUserLoggedIn Then

            Dim _dlgFrmLogin As New FrmLogin()
            _dlgFrmLogin.ShowDialog()
        End If
        ' Shows the current template count before fetching. The fetch runs only into an empty
        ' combo, which keeps msg_Text_Template aligned.
        MsgBox(combo_display_MsgNames.Items.Count)
        If combo_display_MsgNames.Items.Count <= 0 Then
            GetUserTemplates()
        End If
    End Sub

    Private Sub SelectAllRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtStartRow.Text = "1"
        If (Not oApp Is Nothing) Then
            txtEndRow.Text = oApp.ActiveSheet.UsedRange.Rows.Count + oApp.ActiveSheet.UsedRange.Row
        End If
    End Sub

    Private Sub combo_year_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_year.SelectedIndexChanged
        '..:check month is selected only generates dates ..
        If (combo_year.Text <> "") And (combo_month.Text <> "") And (combo_month.Text <> "combo_month") Then
            ' SelectedIndex + 1 turns the 0-based combo index into a month number from 1 to 12.
            BuildFromDate(combo_year.Text, combo_month.SelectedIndex + 1)
        End If
    End Sub
    ''' <summary>
    ''' Refills the day box with the month's length. Months 1, 3, 5, 7, 8, 10 and 12 get 31 days,
    ''' other months except February get 30, and February gets 28 or 29 by IsLeapYear. Today's day
    ''' is preselected when year and month are the current ones, otherwise day 1.
    ''' </summary>
    Private Sub BuildFromDate(ByVal intYear As Integer, ByVal intMonth As Integer)

        '..: Clear Old Date :..
        If combo_dd.Items.Count > 0 Then
            combo_dd.Items.Clear()
        End If
        Dim intNumDays As Integer = 28
        If (IsLeapYear(intYear) = True) And (intMonth = 2) Then
            intNumDays = 29
        End If
        If intMonth <> 2 Then
            intNumDays = 30
            If ((intMonth = 1) Or (intMonth = 3) Or (intMonth = 5) Or (intMonth = 7) Or (intMonth = 8) Or (intMonth = 10) Or (intMonth = 12)) Then
                intNumDays = 31
            End If

        End If

        For startDate As Integer = 1 To intNumDays
            combo_dd.Items.Add(startDate)
        Next

        '..:Chech current Date and Month for selection :..

        If ((DatePart(DateInterval.Year, Now)) = (intYear)) And ((DatePart(DateInterval.Month, Now)) = (intMonth)) Then
            combo_dd.SelectedIndex = DatePart(DateInterval.Day, Now) - 1

        Else
            combo_dd.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' A year counts as leap when "2/29/year" parses as a date. This relies on a month-first date
    ''' format in the current culture.
    ''' </summary>
    Function IsLeapYear(ByVal intYear As Integer) As Boolean
        '..: Check for the Leap Year :..
        Return IsDate(("2/29/" & intYear))
    End Function

    Private Sub combo_month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_month.SelectedIndexChanged
        '..:check month is selected only generates dates ..
        If (combo_year.Text <> "") And (combo_month.Text <> "") Then
            BuildFromDate(combo_year.Text, combo_month.SelectedIndex + 1)
        End If
    End Sub

    Private Sub combo_dd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_dd.SelectedIndexChanged
        ' Compares only the day number with today's, then moves the time box to the first slot
        ' strictly later than now.
        If (combo_year.Text <> "") And (combo_month.Text <> "") And (combo_dd.SelectedIndex + 1 = DatePart(DateInterval.Day, Now)) Then
            'setting combo_Times to current time
            For intTime As Integer = 0 To combo_Times.Items.Count - 1

                If CDate(combo_Times.Items(intTime)) > CDate(Format(Now, "hh:mm tt")) Then
                    combo_Times.SelectedIndex = intTime
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub chkSetScheduler_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetScheduler.CheckedChanged
        '..:The enable/disable logic of chkScheduler checkbox:..

        If chkSetScheduler.Checked = True Then

            ' The scheduler frame needs the taller form. Flash cannot be toggled while scheduling
            ' is on.
            ShedulerFrame.Visible = True
            Me.Height = 400
            cmdSend.Text = "إرسال"
            ToolTip1.SetToolTip(cmdSend, "Submit Scheduler!!! (SMS's will be send at mentioned Date & Time.)")
            RichTextBox3.Text = "تأكد من ضبط ساعة نظامك (التاريخ والوقت) على نحو صحيح.."
            ToolTip1.SetToolTip(RichTextBox3, "Scheduled SMS's will be send according to your systems Date and Time.")
            FlashCheckBox.Enabled = False

        Else
            ' Turning the scheduler off restores the row-entry hint, the tooltip, the flash box
            ' and the collapsed height.
            RichTextBox3.Text = "أدخل صف البداية أو النهاية أو أدخل مجموعة الصفوف. على سبيل المثال 2-19، 27-35"
            RichTextBox3.Tag = ""
            ShedulerFrame.Visible = False
            ToolTip1.SetToolTip(cmdSend, "Send SMS!!!")
            cmdSend.Text = "إرسال"
            FlashCheckBox.Enabled = True
            Me.Height = 280

        End If
    End Sub

    Private Sub Disp_send_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Disp_send_btn.Click

        If Not IsUserLoggedIn Then

            Dim _dlgFrmLogin As New FrmLogin()
            _dlgFrmLogin.ShowDialog()
        End If
        ' Fetches only into an empty template combo, keeping the index alignment with
        ' msg_Text_Template.
        If combo_display_MsgNames.Items.Count < 1 Then
            GetUserTemplates()
        End If

    End Sub


    ''' <summary>
    ''' Asks for confirmation, opens the login when no user name or password is held, and posts
    ''' delete=Y with the selected template name. The reply text is shown afterwards.
    ''' </summary>
    Private Sub btn_DeleteMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeleteMsg.Click

        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        If combo_display_MsgNames.Text = "" Then
            MsgBox("رجاء اختيار اسم الرسالة!!!", MsgBoxStyle.Information, "SelvaLia.com")
            Exit Sub
        Else

            If MsgBox("هل حقا ترغب في الحذف '" & combo_display_MsgNames.Text & "'", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "SelvaLia.com") = MsgBoxResult.Yes Then
                Dim ReturnedSMSUserTemplate As String
                Dim ReturnedMsg As String

                ' Login is offered only when a credential is empty; after that the call stops
                ' unless the user is logged in.
                If gstrSMSUserName = "" Or gstrSMSPasswd = "" Then
                    Dim _dlgFrmLogin As New FrmLogin()
                    _dlgFrmLogin.ShowDialog()
                End If
                If Not IsUserLoggedIn Then
                    Exit Sub
                End If
                Dim strPostInfo As String = "MsgName=" & System.Web.HttpUtility.UrlEncode(combo_display_MsgNames.Text)
                strPostInfo = strPostInfo & "&delete=Y"
                strPostInfo = strPostInfo & "&user=" & Trim(gstrSMSUserName)
                strPostInfo = strPostInfo & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
                strPostInfo = strPostInfo & "&ver=1.0"

                ReturnedSMSUserTemplate = oClsPostInfo.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", strPostInfo)

                Select Case ReturnedSMSUserTemplate
                    Case "000"
                        ReturnedMsg = " تم إرسال الرسالة النصية"
                    Case "001"
                        ReturnedMsg = "  رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com "
                    Case "002"
                        ReturnedMsg = "اسم مستخدم غير صحيح "
                    Case "003"
                        ReturnedMsg = "كلمة مرور غير صحيحة "
                    Case "0110"
                        ReturnedMsg = "تم تجميد حسابكم "
                    Case "<ERROR>"
                        ReturnedMsg = _
                                    "حدث خطأ أثناء إرسال الرسائل النصية "
                    Case Else
                        ReturnedMsg = ReturnedSMSUserTemplate
                End Select

                ' The list entry is removed only for that exact success text. The reply is shown
                ' either way, a status code through its text.
                If ReturnedSMSUserTemplate = "Successfully Deleted!!!" Then
                    ' The template's text goes too, so that the names after it keep their index
                    ' alignment with msg_Text_Template.
                    Dim intDeleted As Integer = combo_display_MsgNames.SelectedIndex
                    ' Keeps every text except the one at the deleted index, so removing index 1
                    ' from {a,b,c} leaves {a,c}.
                    If intDeleted >= 0 Then msg_Text_Template = msg_Text_Template.Where(Function(strText, i) i <> intDeleted).ToArray()
                    combo_display_MsgNames.Items.Remove(combo_display_MsgNames.SelectedItem)
                End If

                MsgBox(ReturnedMsg, MsgBoxStyle.Information, "SelvaLia.com")


            End If
        End If
    End Sub

    ''' <summary>
    ''' Posts the trimmed message and its name, shows the reply, and then adds the pair to the local
    ''' lists whatever the reply was.
    ''' </summary>
    Private Sub SaveMsgBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMsgBtn.Click

        Dim oClsPostInfo As New ClsPostInfo(gstrServer, gintPort)
        Dim strMsg As String = txtMsg1.Text.Trim
        If strMsg = "" Then
            MsgBox("لم يتم العثور على رسالة نصية!!!", MsgBoxStyle.Information, "SelvaLia.com")
            Exit Sub

        ElseIf txt_MsgName.Text = "" Or txt_MsgName.Text = "Enter Msg Name" Or txt_MsgName.Text = "أدخل اسم الرسالة" Then
            ' An empty name is refused, as are both prompt texts that the name box may still show.
            MsgBox("رجاء تقديم اسم الرسالة!!!", MsgBoxStyle.Information, "SelvaLia.com")
            txt_MsgName.Focus()
            Exit Sub
        Else
            Dim ReturnedSaveTemplate As String
            Dim ReturnedMsg As String
            Dim strSendSMS As String

            ' Login is offered only when a credential is empty; after that the save stops unless
            ' the user is logged in.
            If gstrSMSUserName = "" Or gstrSMSPasswd = "" Then
                Dim _dlgFrmLogin As New FrmLogin()
                _dlgFrmLogin.ShowDialog()
            End If
            If Not IsUserLoggedIn Then
                Exit Sub
            End If

            '..:Post message text and name to be stored:..

            strSendSMS = "SaveMsg=" & System.Web.HttpUtility.UrlEncode(strMsg)
            strSendSMS = strSendSMS & "&MsgName=" & System.Web.HttpUtility.UrlEncode(txt_MsgName.Text)
            strSendSMS = strSendSMS & "&user=" & Trim(gstrSMSUserName)
            strSendSMS = strSendSMS & "&passwd=" & System.Web.HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            strSendSMS = strSendSMS & "&ver=1.0"

            ReturnedSaveTemplate = oClsPostInfo.PostInfo("SMS_Excel_1/SaveUserMessageExcel07.asp", strSendSMS)

            Select Case ReturnedSaveTemplate
                Case "000"
                    ReturnedMsg = " تم إرسال الرسالة النصية"
                Case "001"
                    ReturnedMsg = "  رصيد غير كاف. برجاء شراء رصيد إرسال رسائل نصية من SelvaLia.com "
                Case "002"
                    ReturnedMsg = "اسم مستخدم غير صحيح "
                Case "003"
                    ReturnedMsg = "كلمة مرور غير صحيحة "
                Case "0110"
                    ReturnedMsg = "تم تجميد حسابكم "
                Case "<ERROR>"
                    ReturnedMsg = _
                                "حدث خطأ أثناء إرسال الرسائل النصية "
                Case ""
                    ReturnedMsg = "رجاء التحقق من اتصالك بالانترنت ومراجعة اعدادات البروكسي (الوكيل)"
                Case Else
                    ReturnedMsg = ReturnedSaveTemplate
            End Select
            MsgBox(ReturnedMsg, MsgBoxStyle.Information, "SelvaLia.com")
            txt_MsgName.Visible = False
            ' The text goes at index Items.Count before the name is added, so both share one
            ' index. With 3 names listed, the text goes to slot 3 and the name becomes item 3.
            ReDim Preserve msg_Text_Template(combo_display_MsgNames.Items.Count)
            msg_Text_Template(combo_display_MsgNames.Items.Count) = strMsg
            combo_display_MsgNames.Items.Add(txt_MsgName.Text)

        End If

    End Sub

    Private Sub combo_display_MsgNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_display_MsgNames.SelectedIndexChanged
        ' Reads the text by the combo's index, relying on the index alignment with
        ' msg_Text_Template. Removing the selected name leaves no selection (index -1).
        If combo_display_MsgNames.SelectedIndex < 0 Then Exit Sub
        txtMsg1.Text = msg_Text_Template(combo_display_MsgNames.SelectedIndex)
        btn_DeleteMsg.Visible = True
    End Sub

    Private Sub SelectAllRadio_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllRadio.CheckedChanged
        txtStartRow.Text = "1"
        If (Not oApp Is Nothing) Then
            ' Ends at the used range's row count plus its first row, so a used range of 10 rows
            ' starting at row 3 gives 13.
            txtEndRow.Text = (oApp.ActiveSheet.UsedRange.Rows.Count + oApp.ActiveSheet.UsedRange.Row)
        End If
        ' Switching to range mode makes the send use these two boxes.
        optRowRange.Checked = True
    End Sub

    Private Sub chk_preview_send_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_preview_send.CheckedChanged
        ' The CDbl difference runs only when both row boxes are filled. A gap over 30000 refuses
        ' preview: 1 to 30002 gives 30001 and unticks the box.
        If (txtEndRow.Text <> "") And (txtStartRow.Text <> "") AndAlso ((CDbl(txtEndRow.Text) - CDbl(txtStartRow.Text) > 30000) And chk_preview_send.Checked = True) Then
            MsgBox("العرض المسبق غير متاح لأكثر من 30,000 صف", MsgBoxStyle.Information, "www.selvalia.com")
            chk_preview_send.Checked = False
        End If
    End Sub
End Class
