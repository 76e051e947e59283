Imports Microsoft.Office.Interop

''' <summary>
''' Sending report: the messages sent between two dates, from the gateway's Get_DR.asp, written into
''' a new worksheet of the active workbook.
''' </summary>
Public Class FrmDR

    Dim oApp As Excel.Application

    ''' <summary>
    ''' Stores the Excel instance the report is written to. It always returns True.
    ''' </summary>
    Public Function ExcelObj(ByVal objoApp As Excel.Application) As Boolean
        oApp = objoApp
        Return True
    End Function

    ''' <summary>
    ''' A status code shown through the code=text pairs that the modes button saved, else as the code.
    ''' </summary>
    Private Function StatusText(ByVal strCode As String) As String
        For Each strMode As String In Split(GetSetting("SelvaLiaExcel", "STARTUP", "MODES", ""), ";")
            If Split(strMode, "=")(0) = strCode Then Return Mid(strMode, Len(strCode) + 2)
        Next
        Return strCode
    End Function

    Private Sub cmdShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShow.Click
        Try
            If dtpFrom.Value.Date > dtpTo.Value.Date Then
                dtpFrom.Focus()
                MsgBox("ينبغي أن يكون تاريخ البداية قبل تاريخ النهاية", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If
            If Not IsUserLoggedIn Then
                Dim _dlgFrmLogin As New FrmLogin()
                _dlgFrmLogin.ShowDialog()
            End If
            If Not IsUserLoggedIn Then Exit Sub

            Dim strPostInfo As String = "user=" & Trim(gstrSMSUserName)
            strPostInfo = strPostInfo & "&passwd=" & HttpUtility.UrlEncode(Trim(gstrSMSPasswd))
            strPostInfo = strPostInfo & "&fromdate=" & dtpFrom.Value.ToString("yyyy-MM-dd")
            strPostInfo = strPostInfo & "&todate=" & dtpTo.Value.ToString("yyyy-MM-dd")
            Me.Cursor = Cursors.WaitCursor
            Dim strResp As String = New ClsPostInfo(gstrServer, gintPort).PostInfo("SMS_Excel_1/Get_DR.asp", strPostInfo)
            Me.Cursor = Cursors.Default

            Dim records As List(Of String()) = ClsPostInfo.ReplyRecords(strResp)
            If records Is Nothing Then
                MsgBox(ClsPostInfo.ReplyText(strResp, "حدث خطأ عند استرجاع تقرير الإرسال"), MsgBoxStyle.Critical, "SelvaLia.com")
                Exit Sub
            ElseIf records.Count = 0 Then
                MsgBox("لا توجد رسائل نصية مرسلة في هذه الفترة", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If

            ' A heading row, then one row a message: mobile, message, status, sent time.
            Dim oSheet As Object = oApp.ActiveWorkbook.Worksheets.Add()
            Dim strHeadings() As String = {"رقم الجوال", "الرسالة", "الحالة", "وقت الإرسال"}
            For intCol As Integer = 0 To 3
                oSheet.Cells(1, intCol + 1).Value = strHeadings(intCol)
            Next
            For intRow As Integer = 0 To records.Count - 1
                oSheet.Cells(intRow + 2, 1).Value = records(intRow)(0)
                oSheet.Cells(intRow + 2, 2).Value = records(intRow)(1)
                oSheet.Cells(intRow + 2, 3).Value = StatusText(records(intRow)(2))
                oSheet.Cells(intRow + 2, 4).Value = records(intRow)(3)
            Next
            MsgBox(records.Count & " رسالة نصية في تقرير الإرسال", MsgBoxStyle.Information, "SelvaLia.com")
            Me.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Dispose()
    End Sub
End Class
