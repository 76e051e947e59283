''' <summary>
''' Edits the proxy that ClsPostInfo sends through: use it or not, its address and port, kept with
''' SaveSetting under SelvaLiaExcel\PROXY.
''' </summary>
Public Class FrmProxySettings

    Private Sub FrmProxySettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkUseProxy.Checked = (GetSetting("SelvaLiaExcel", "PROXY", "UseProxy", "False") = "True")
        txtAddress.Text = GetSetting("SelvaLiaExcel", "PROXY", "Address", "")
        txtPort.Text = GetSetting("SelvaLiaExcel", "PROXY", "Port", "")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If chkUseProxy.Checked Then
            If Trim(txtAddress.Text) = "" Then
                txtAddress.Focus()
                MsgBox("رجاء إدخال عنوان البروكسي (الوكيل)", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            ElseIf Not IsNumeric(Trim(txtPort.Text)) Then
                txtPort.Focus()
                MsgBox("ينبغي أن يكون المنفذ عددي فقط", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If
        End If
        SaveSetting("SelvaLiaExcel", "PROXY", "UseProxy", CStr(chkUseProxy.Checked))
        SaveSetting("SelvaLiaExcel", "PROXY", "Address", Trim(txtAddress.Text))
        SaveSetting("SelvaLiaExcel", "PROXY", "Port", Trim(txtPort.Text))
        MsgBox("تم حفظ إعدادات البروكسي (الوكيل)", MsgBoxStyle.Information, "SelvaLia.com")
        Me.Dispose()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Dispose()
    End Sub
End Class
