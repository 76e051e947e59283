Imports System.IO
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The add-in started as ExcelHost starts it, on a sheet made of the given CSV lines, talking to a
''' fresh gateway stand-in through the proxy settings. A timer answers the modal dialogs as a user
''' would: message boxes are recorded and closed (OK unless told otherwise), other modal forms get
''' the step queued for them.
''' </summary>
Public Class AddInDriver
    Implements IDisposable

    Public ReadOnly Gateway As Gateway.GatewayServer
    Public ReadOnly App As Excel.Application
    Public ReadOnly Ribbon As RibbonBase
    ''' <summary>
    ''' Text of every message box the timer closed, in the order shown, plus an "unexpected" entry
    ''' for each modal form that had no queued step; tests read its last entry as the add-in's
    ''' latest reply.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Taken one per message box; once it is empty, boxes get OK.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' Keyed by the form's Name, so each opening of a form with that name takes the next queued
    ''' step.
    ''' </summary>
    Private ReadOnly steps As New Dictionary(Of String, Queue(Of Action(Of Form)))
    ''' <summary>
    ''' Forms already acted on: the timer fires every 30 ms while a dialog stays open, and without
    ''' this set a message box would be answered twice or a step would be queued again.
    ''' </summary>
    Private ReadOnly handled As New HashSet(Of Form)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the message loop of
    ''' whatever modal dialog the add-in is waiting on.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 30}

    Public Sub New(ParamArray csvLines() As String)
        Gateway = New Gateway.GatewayServer(0, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
        Gateway.Start()
        SaveSetting("SelvaLiaExcel", "PROXY", "UseProxy", "True")
        SaveSetting("SelvaLiaExcel", "PROXY", "Address", "127.0.0.1")
        SaveSetting("SelvaLiaExcel", "PROXY", "Port", CStr(Gateway.Port))
        ' Clearing the saved status modes makes reports show raw status codes until a test submits
        ' the modes.
        SaveSetting("SelvaLiaExcel", "STARTUP", "MODES", "")
        ' The login state is shared across tests, so each driver resets it; this shared state is
        ' also why test parallelization is disabled above.
        DralaRix.IsUserLoggedIn = False
        DralaRix.gstrSMSUserName = ""
        DralaRix.gstrSMSPasswd = ""
        Dim csv As String = Path.GetTempFileName()
        ' With no lines given, the sheet holds a header row and two contacts.
        File.WriteAllLines(csv, If(csvLines.Length > 0, csvLines, {"Mobile,Name", "966501111111,Ali", "966502222222,Sara"}))
        ' The workbook is opened first because the add-in is started against that Application.
        App = ExcelHost.Host.OpenCsv(csv)
        Ribbon = ExcelHost.Host.StartAddIn(App)
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return App.ActiveSheet
        End Get
    End Property

    ''' <summary>
    ''' Finds a button by Name anywhere on the ribbon, including inside menus and button groups.
    ''' Single throws when no button, or more than one, has that name.
    ''' </summary>
    Public Function Button(ByVal name As String) As RibbonButton
        Dim all As New List(Of RibbonControl)
        For Each group In Ribbon.Tabs.SelectMany(Function(t) t.Groups)
            all.AddRange(group.Items)
        Next
        ' An index loop is used instead of For Each because the list grows while it is scanned.
        ' The items of a menu are appended and then scanned in turn, so nested menus are reached
        ' too.
        For i As Integer = 0 To Integer.MaxValue
            If i >= all.Count Then Exit For
            If TypeOf all(i) Is RibbonMenu Then all.AddRange(CType(all(i), RibbonMenu).Items)
            If TypeOf all(i) Is RibbonButtonGroup Then all.AddRange(CType(all(i), RibbonButtonGroup).Items)
        Next
        Return all.OfType(Of RibbonButton).Single(Function(b) b.Name = name)
    End Function

    Public Sub Click(ByVal name As String)
        Button(name).PerformClick()
    End Sub

    ''' <summary>What the next message boxes are answered with, in order.</summary>
    Public Sub Answer(ParamArray results() As DialogResult)
        Array.ForEach(results, AddressOf answers.Enqueue)
    End Sub

    ''' <summary>What to do when the next modal form of this name opens.</summary>
    Public Sub OnForm(ByVal formName As String, ByVal stepToTake As Action(Of Form))
        If Not steps.ContainsKey(formName) Then steps(formName) = New Queue(Of Action(Of Form))
        steps(formName).Enqueue(stepToTake)
    End Sub

    Public Sub OnLogin(ByVal user As String, ByVal password As String)
        ' The step types the credentials and clicks login. If the form is still open afterwards,
        ' the login failed, and Cancel closes the form so the ribbon click returns. The timer
        ' answers the add-in's message boxes meanwhile, because the step runs outside Tick.
        OnForm("FrmLogin", Sub(f)
                               Find(Of TextBox)(f, "txtUsername").Text = user
                               Find(Of TextBox)(f, "txtPasswd").Text = password
                               Find(Of Button)(f, "cmdLogin").PerformClick()
                               If Not f.IsDisposed Then Find(Of Button)(f, "cmdCancel").PerformClick()
                           End Sub)
    End Sub

    ''' <summary>
    ''' The login step is queued before the click, since the click blocks until the login form
    ''' closes.
    ''' </summary>
    Public Sub LogIn()
        OnLogin("ahmed", "pass123")
        Click("btnMbLogin")
    End Sub

    ''' <summary>
    ''' Searches all nested controls. Single throws if the name is missing or repeated, so a renamed
    ''' control fails the test at once.
    ''' </summary>
    Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return f.Controls.Find(name, True).Single()
    End Function

    ''' <summary>
    ''' Returns the newest form of that name that is still open, for modeless forms the add-in
    ''' leaves open after a click returns.
    ''' </summary>
    Public Shared Function OpenForm(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Name = name AndAlso Not f.IsDisposed)
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' ToList takes a snapshot, since closing a form changes OpenForms while it is being
        ' walked. Only visible modal forms are handled; modeless ones are left to the test.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If handled.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
            handled.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                ' The text is read through the box form's private msgbox_text field. Setting
                ' DialogResult on a modal form closes it and hands that result to the code that
                ' showed it.
                Messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
            ElseIf steps.ContainsKey(f.Name) AndAlso steps(f.Name).Count > 0 Then
                ' Run from the form's own message loop: a timer does not tick again while its Tick runs.
                f.BeginInvoke(steps(f.Name).Dequeue(), f)
            Else
                ' A modal form with no queued step is recorded and cancelled, because leaving it
                ' open would block the test forever.
                Messages.Add("unexpected " & f.Name)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first so it cannot act on forms while they are being disposed. Any forms
        ' a test left open are then disposed, and the gateway is stopped.
        timer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Gateway.Stop()
    End Sub
End Class
