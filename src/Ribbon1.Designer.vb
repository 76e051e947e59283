Partial Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabSelvalia = Me.Factory.CreateRibbonTab
        Me.grpMenu = Me.Factory.CreateRibbonGroup
        Me.Menu1 = Me.Factory.CreateRibbonMenu
        Me.btnMbLogin = Me.Factory.CreateRibbonButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.btnMbSendSms = Me.Factory.CreateRibbonButton
        Me.btnMbDr = Me.Factory.CreateRibbonButton
        Me.btnMbGetBalance = Me.Factory.CreateRibbonButton
        Me.Separator2 = Me.Factory.CreateRibbonSeparator
        Me.btnMbModeSubmit = Me.Factory.CreateRibbonButton
        Me.btnMbProxySet = Me.Factory.CreateRibbonButton
        Me.btnMbScheduler = Me.Factory.CreateRibbonButton
        Me.Separator3 = Me.Factory.CreateRibbonSeparator
        Me.btnMbIDemo = Me.Factory.CreateRibbonButton
        Me.Separator4 = Me.Factory.CreateRibbonSeparator
        Me.btnMbLogout = Me.Factory.CreateRibbonButton
        Me.grpToolBar = Me.Factory.CreateRibbonGroup
        Me.ButtonGroup1 = Me.Factory.CreateRibbonButtonGroup
        Me.btnTbSendSms = Me.Factory.CreateRibbonButton
        Me.btnTbDr = Me.Factory.CreateRibbonButton
        Me.btnTbGetBalance = Me.Factory.CreateRibbonButton
        Me.btnTbModeSubmit = Me.Factory.CreateRibbonButton
        Me.btnTbProxySet = Me.Factory.CreateRibbonButton
        Me.tabSelvalia.SuspendLayout()
        Me.grpMenu.SuspendLayout()
        Me.grpToolBar.SuspendLayout()
        Me.ButtonGroup1.SuspendLayout()
        '
        'tabSelvalia
        '
        Me.tabSelvalia.Groups.Add(Me.grpMenu)
        Me.tabSelvalia.Groups.Add(Me.grpToolBar)
        Me.tabSelvalia.Label = "SmsGateway"
        Me.tabSelvalia.Name = "tabSelvalia"
        '
        'grpMenu
        '
        Me.grpMenu.Items.Add(Me.Menu1)
        Me.grpMenu.Label = "شريط القائمة"
        Me.grpMenu.Name = "grpMenu"
        '
        'Menu1
        '
        Me.Menu1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu1.Image = My.Resources.Resources.smsc7
        Me.Menu1.Items.Add(Me.btnMbLogin)
        Me.Menu1.Items.Add(Me.Separator1)
        Me.Menu1.Items.Add(Me.btnMbSendSms)
        Me.Menu1.Items.Add(Me.btnMbDr)
        Me.Menu1.Items.Add(Me.btnMbGetBalance)
        Me.Menu1.Items.Add(Me.Separator2)
        Me.Menu1.Items.Add(Me.btnMbModeSubmit)
        Me.Menu1.Items.Add(Me.btnMbProxySet)
        Me.Menu1.Items.Add(Me.btnMbScheduler)
        Me.Menu1.Items.Add(Me.Separator3)
        Me.Menu1.Items.Add(Me.btnMbIDemo)
        Me.Menu1.Items.Add(Me.Separator4)
        Me.Menu1.Items.Add(Me.btnMbLogout)
        Me.Menu1.Label = " "
        Me.Menu1.Name = "Menu1"
        Me.Menu1.ShowImage = True
        '
        'btnMbLogin
        '
        Me.btnMbLogin.Label = "تسجيل الدخول"
        Me.btnMbLogin.Name = "btnMbLogin"
        Me.btnMbLogin.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'btnMbSendSms
        '
        Me.btnMbSendSms.Label = "إرسال رسالة نصية"
        Me.btnMbSendSms.Name = "btnMbSendSms"
        Me.btnMbSendSms.ShowImage = True
        '
        'btnMbDr
        '
        Me.btnMbDr.Label = "تقرير الإرسال"
        Me.btnMbDr.Name = "btnMbDr"
        Me.btnMbDr.ShowImage = True
        '
        'btnMbGetBalance
        '
        Me.btnMbGetBalance.Label = "الحصول على رصيد الائتمان"
        Me.btnMbGetBalance.Name = "btnMbGetBalance"
        Me.btnMbGetBalance.ShowImage = True
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'btnMbModeSubmit
        '
        Me.btnMbModeSubmit.Label = "الحصول على رسائل الوضعية"
        Me.btnMbModeSubmit.Name = "btnMbModeSubmit"
        Me.btnMbModeSubmit.ShowImage = True
        '
        'btnMbProxySet
        '
        Me.btnMbProxySet.Label = "إعدادات البروكسي (الوكيل)"
        Me.btnMbProxySet.Name = "btnMbProxySet"
        Me.btnMbProxySet.ShowImage = True
        '
        'btnMbScheduler
        '
        Me.btnMbScheduler.Label = "المجدول"
        Me.btnMbScheduler.Name = "btnMbScheduler"
        Me.btnMbScheduler.ShowImage = True
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'btnMbIDemo
        '
        Me.btnMbIDemo.Label = "العرض التفاعلي"
        Me.btnMbIDemo.Name = "btnMbIDemo"
        Me.btnMbIDemo.ShowImage = True
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'btnMbLogout
        '
        Me.btnMbLogout.Enabled = False
        Me.btnMbLogout.Label = "تسجيل الخروج"
        Me.btnMbLogout.Name = "btnMbLogout"
        Me.btnMbLogout.ShowImage = True
        '
        'grpToolBar
        '
        Me.grpToolBar.Items.Add(Me.ButtonGroup1)
        Me.grpToolBar.Label = "شريط الأدوات"
        Me.grpToolBar.Name = "grpToolBar"
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.Add(Me.btnTbSendSms)
        Me.ButtonGroup1.Items.Add(Me.btnTbDr)
        Me.ButtonGroup1.Items.Add(Me.btnTbGetBalance)
        Me.ButtonGroup1.Items.Add(Me.btnTbModeSubmit)
        Me.ButtonGroup1.Items.Add(Me.btnTbProxySet)
        Me.ButtonGroup1.Name = "ButtonGroup1"
        '
        'btnTbSendSms
        '
        Me.btnTbSendSms.Label = "إرسال رسالة نصية"
        Me.btnTbSendSms.Name = "btnTbSendSms"
        Me.btnTbSendSms.ShowImage = True
        '
        'btnTbDr
        '
        Me.btnTbDr.Label = "تقرير الإرسال"
        Me.btnTbDr.Name = "btnTbDr"
        Me.btnTbDr.ShowImage = True
        '
        'btnTbGetBalance
        '
        Me.btnTbGetBalance.Label = "الحصول على رصيد الائتمان"
        Me.btnTbGetBalance.Name = "btnTbGetBalance"
        Me.btnTbGetBalance.ShowImage = True
        '
        'btnTbModeSubmit
        '
        Me.btnTbModeSubmit.Label = "الحصول على رسائل الوضعية"
        Me.btnTbModeSubmit.Name = "btnTbModeSubmit"
        Me.btnTbModeSubmit.ShowImage = True
        '
        'btnTbProxySet
        '
        Me.btnTbProxySet.Label = "إعدادات البروكسي (الوكيل)"
        Me.btnTbProxySet.Name = "btnTbProxySet"
        Me.btnTbProxySet.ShowImage = True
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.tabSelvalia)
        Me.tabSelvalia.ResumeLayout(False)
        Me.tabSelvalia.PerformLayout()
        Me.grpMenu.ResumeLayout(False)
        Me.grpMenu.PerformLayout()
        Me.grpToolBar.ResumeLayout(False)
        Me.grpToolBar.PerformLayout()
        Me.ButtonGroup1.ResumeLayout(False)
        Me.ButtonGroup1.PerformLayout()

    End Sub

    Friend WithEvents tabSelvalia As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpMenu As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Menu1 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnMbLogin As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbSendSms As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbDr As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbGetBalance As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbModeSubmit As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbProxySet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbIDemo As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbLogout As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents grpToolBar As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnTbSendSms As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTbDr As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTbGetBalance As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTbModeSubmit As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonGroup1 As Microsoft.Office.Tools.Ribbon.RibbonButtonGroup
    Friend WithEvents btnTbProxySet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMbScheduler As Microsoft.Office.Tools.Ribbon.RibbonButton

End Class
