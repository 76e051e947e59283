''' <summary>
''' State shared by the ribbon and the forms: the gateway's address, the logged-in account, the Excel
''' instance handed over at startup, and the rows that the send form hands to its preview.
''' </summary>
Public Module GlobalVariables
    Public gstrServer As String = "www.sms-gateway.example"
    Public gintPort As Integer = 80
    Public gstrSMSUserName As String = ""
    Public gstrSMSPasswd As String = ""
    Public IsUserLoggedIn As Boolean = False
    Public oApp As Microsoft.Office.Interop.Excel.Application
    ' Filled from index 1 by FrmSendSMS when preview is ticked; read by frmPreviewSMS.
    Public msgarray() As String
    Public mnoArray() As String
    ' Set True by frmPreviewSMS's Send button only.
    Public ContinueFromPreview As Boolean
End Module
