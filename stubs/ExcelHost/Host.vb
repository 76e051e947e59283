' Stand-in for Excel as the add-in's host. It does what Excel and the VSTO runtime do for the add-in:
' opens a CSV file as the active sheet of the active workbook, creates ThisAddIn and raises its
' Startup, creates the ribbon and raises its Load, and shows one window with the ribbon's controls
' above the active sheet.
Imports System.ComponentModel.Design
Imports System.Globalization
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon

Public Module Host
    Public Sub Main(ByVal args() As String)
        Dim app As Excel.Application = OpenCsv(args(0))
        Dim ribbon As RibbonBase = StartAddIn(app)
        Application.Run(New HostWindow(app, ribbon, Path.GetFileName(args(0))))
    End Sub

    ''' <summary>
    ''' A workbook of one sheet holding the file: its first line is row 1, its first field column A.
    ''' Numbers become numbers, as Excel reads them; empty fields stay empty.
    ''' </summary>
    Public Function OpenCsv(ByVal csvFile As String) As Excel.Application
        Dim book As New Excel.Workbook
        Dim sheet As Excel.Worksheet = book.Worksheets.Add()
        Dim lines() As String = File.ReadAllLines(csvFile, System.Text.Encoding.UTF8)
        For row As Integer = 1 To lines.Length
            Dim fields() As String = lines(row - 1).Split(","c)
            For col As Integer = 1 To fields.Length
                Dim number As Double
                If Double.TryParse(fields(col - 1), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                    sheet.Cells(row, col).Value = number
                Else
                    sheet.Cells(row, col).Value = fields(col - 1)
                End If
            Next
        Next
        Return New Excel.Application With {.ActiveWorkbook = book}
    End Function

    ''' <summary>Loads the add-in into the host as the VSTO runtime does, and returns its ribbon.</summary>
    Public Function StartAddIn(ByVal app As Excel.Application) As RibbonBase
        Dim services As New ServiceContainer
        services.AddService(GetType(Excel.Application), app)
        Dim addIn As New DralaRix.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory, services)
        addIn.OnStartup()
        Dim ribbon As New DralaRix.Ribbon1
        ribbon.OnLoad()
        Return ribbon
    End Function
End Module

''' <summary>The ribbon tab's groups and controls above a read-only grid of the active sheet.</summary>
Public Class HostWindow
    Inherits Form

    Private ReadOnly app As Excel.Application
    Private ReadOnly grid As New DataGridView
    Private ReadOnly controlsShown As New Dictionary(Of Control, RibbonControl)
    Private ReadOnly fileName As String
    Private shownSheet As Excel.Worksheet
    Private shownVersion As Integer = -1

    Public Sub New(ByVal app As Excel.Application, ByVal ribbon As RibbonBase, ByVal fileName As String)
        Me.app = app
        Me.fileName = fileName
        Size = New Size(1000, 600)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        For Each tab As RibbonTab In ribbon.Tabs
            bar.Controls.Add(New Label With {.Text = tab.Label, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold), .Margin = New Padding(6, 24, 12, 0)})
            For Each group As RibbonGroup In tab.Groups
                Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                Dim flow As New FlowLayoutPanel With {.Location = New Point(6, 18), .AutoSize = True, .WrapContents = False}
                For Each item As RibbonControl In group.Items
                    AddControl(flow, item)
                Next
                box.Controls.Add(flow)
                bar.Controls.Add(box)
            Next
        Next
        grid.Dock = DockStyle.Fill
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
        Controls.Add(grid)
        Controls.Add(bar)
        Dim timer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler timer.Tick, AddressOf ShowState
        ShowState(Nothing, Nothing)
    End Sub

    Private Sub AddControl(ByVal flow As FlowLayoutPanel, ByVal item As RibbonControl)
        If TypeOf item Is RibbonMenu Then
            Dim menu As RibbonMenu = item
            Dim items As New ContextMenuStrip
            Dim opener As New Button With {.Text = If(Trim(menu.Label) = "", menu.Name, menu.Label), .AutoSize = True, .Name = menu.Name}
            For Each entry As RibbonControl In menu.Items
                If TypeOf entry Is RibbonButton Then
                    Dim button As RibbonButton = entry
                    Dim menuItem As New ToolStripMenuItem(button.Label) With {.Name = button.Name}
                    AddHandler menuItem.Click, Sub() button.PerformClick()
                    items.Items.Add(menuItem)
                Else
                    items.Items.Add(New ToolStripSeparator)
                End If
            Next
            AddHandler items.Opening, Sub() SyncMenu(menu, items)
            AddHandler opener.Click, Sub() items.Show(opener, New Point(0, opener.Height))
            flow.Controls.Add(opener)
        ElseIf TypeOf item Is RibbonButtonGroup Then
            For Each entry As RibbonControl In CType(item, RibbonButtonGroup).Items
                AddControl(flow, entry)
            Next
        ElseIf TypeOf item Is RibbonButton Then
            Dim button As RibbonButton = item
            Dim shown As New Button With {.Text = button.Label, .AutoSize = True, .Name = button.Name}
            AddHandler shown.Click, Sub() button.PerformClick()
            controlsShown.Add(shown, button)
            flow.Controls.Add(shown)
        End If
    End Sub

    Private Sub SyncMenu(ByVal menu As RibbonMenu, ByVal items As ContextMenuStrip)
        For i As Integer = 0 To menu.Items.Count - 1
            items.Items(i).Enabled = menu.Items(i).Enabled
        Next
    End Sub

    ''' <summary>Follows the add-in's changes: enabled buttons, the active sheet, its cells and selection.</summary>
    Private Sub ShowState(ByVal sender As Object, ByVal e As EventArgs)
        For Each pair In controlsShown
            pair.Key.Enabled = pair.Value.Enabled
        Next
        ' Mono leaves the other windows disabled when a modal dialog disposes itself (as FrmLogin does),
        ' where Windows enables them again once no modal dialog is left.
        Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        If Not forms.Any(Function(f) f.Modal AndAlso f.Visible) Then forms.ForEach(Sub(f) f.Enabled = True)
        Dim sheet As Excel.Worksheet = app.ActiveSheet
        If sheet Is shownSheet AndAlso sheet.Version = shownVersion Then Exit Sub
        shownSheet = sheet
        shownVersion = sheet.Version
        Text = "ExcelHost - " & fileName & " - " & sheet.Name
        Dim used As Excel.Range = sheet.UsedRange
        grid.Rows.Clear()
        grid.Columns.Clear()
        For col As Integer = 1 To used.LastColumn
            Dim column As New DataGridViewTextBoxColumn With {.HeaderText = Excel.Worksheet.ColumnLetters(col), .SortMode = DataGridViewColumnSortMode.NotSortable}
            grid.Columns.Add(column)
        Next
        For row As Integer = 1 To used.LastRow
            Dim values(used.LastColumn - 1) As Object
            For col As Integer = 1 To used.LastColumn
                values(col - 1) = sheet.Cells(row, col).Value
            Next
            grid.Rows(grid.Rows.Add(values)).HeaderCell.Value = CStr(row)
        Next
        grid.ClearSelection()
        If sheet.Selection IsNot Nothing AndAlso sheet.Selection.Column <= grid.Columns.Count Then
            grid.Columns(sheet.Selection.Column - 1).Selected = True
        End If
    End Sub
End Class
