''' <summary>
''' Lists each number with the message it will get, from mnoArray and msgarray (index 1 on). Send
''' sets ContinueFromPreview so that the send form posts; any other close leaves it False.
''' </summary>
Public Class frmPreviewSMS

    Private Sub frmPreviewSMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 1 To UBound(mnoArray)
            lvwMessages.Items.Add(New ListViewItem(New String() {CStr(i), mnoArray(i), msgarray(i)}))
        Next
        lblCount.Text = "عدد الرسائل النصية: " & UBound(mnoArray)
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        ContinueFromPreview = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
