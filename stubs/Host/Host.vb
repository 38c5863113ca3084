' Stands in for Excel with the VSTO runtime, the add-in's host: it opens a workbook from the CSV file
' named on its command line, loads the add-in (ThisAddIn, Startup, its ribbon, Load) and shows one
' window: the ribbon's tab as a tool strip above a grid of the active sheet, its selected column marked.
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Main opens the workbook and raises Startup before the window subscribes to Application.Changed.
''' Each ribbon is laid out on the strip before its Load is raised, so labels and states set during
''' Load reach the strip through each control's Changed event. A 200 ms timer redraws the grid only
''' after a change has been flagged, and the flag starts set so the first tick draws.
''' </summary>
Module Program
    <STAThread>
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim app As New Excel.Application()
        app.Workbooks.Open(If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.csv")))
        Dim addIn As New DralaRix.ThisAddIn(app)
        addIn.OnStartup()
        Dim window As New HostWindow(app)
        For Each ribbon As RibbonBase In addIn.GetRibbons()
            window.AddRibbon(ribbon)
            ribbon.PerformLoad(New HostRibbonUI())
        Next
        Application.Run(window)
    End Sub
End Module

Public Class HostRibbonUI
    Implements Microsoft.Office.Core.IRibbonUI
End Class

Public Class HostWindow
    Inherits Form

    Private ReadOnly mApp As Excel.Application
    Private ReadOnly mStrip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly mGrid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Private WithEvents mRefresh As New Timer With {.Interval = 200}
    Private mSheetChanged As Boolean = True
    Private mModalWasOpen As Boolean

    Public Sub New(ByVal app As Excel.Application)
        mApp = app
        Text = "Excel (stand-in)"
        Size = New Drawing.Size(1200, 500)
        Controls.Add(mGrid)
        Controls.Add(mStrip)
        AddHandler app.Changed, Sub() mSheetChanged = True
        mRefresh.Start()
    End Sub

    ''' <summary>Each group of each tab: a label, then its controls as they are laid out.</summary>
    Public Sub AddRibbon(ByVal ribbon As RibbonBase)
        For Each tab As RibbonTab In ribbon.Tabs
            For Each group As RibbonGroup In tab.Groups
                If mStrip.Items.Count > 0 Then mStrip.Items.Add(New ToolStripSeparator())
                mStrip.Items.Add(New ToolStripLabel(group.Label) With {.ForeColor = Drawing.Color.Gray})
                For Each control As RibbonControl In group.Items
                    AddControl(mStrip.Items, control)
                Next
            Next
        Next
    End Sub

    Private Sub AddControl(ByVal items As ToolStripItemCollection, ByVal control As RibbonControl)
        Dim item As ToolStripItem
        If TypeOf control Is RibbonMenu Then
            Dim menu As New ToolStripDropDownButton()
            For Each child As RibbonControl In DirectCast(control, RibbonMenu).Items
                AddControl(menu.DropDownItems, child)
            Next
            item = menu
        ElseIf TypeOf control Is RibbonButtonGroup Then
            For Each child As RibbonControl In DirectCast(control, RibbonButtonGroup).Items
                AddControl(items, child)
            Next
            Return
        ElseIf TypeOf control Is RibbonSeparator Then
            items.Add(New ToolStripSeparator())
            Return
        Else
            item = If(items Is mStrip.Items, CType(New ToolStripButton(), ToolStripItem), New ToolStripMenuItem())
            Dim button As RibbonButton = DirectCast(control, RibbonButton)
            AddHandler item.Click, Sub() button.PerformClick()
        End If
        item.Name = control.Name
        Dim show As Action = Sub()
                                 item.Text = If(control.Label.Trim() = "", "Menu", control.Label)
                                 item.Enabled = control.Enabled
                             End Sub
        show()
        AddHandler control.Changed, Sub() show()
        items.Add(item)
    End Sub

    Private Sub mRefresh_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mRefresh.Tick
        ' Under Mono a modal dialog that disposes itself (as the add-in's login form does) leaves the
        ' windows it disabled disabled: once no dialog is open, they are enabled again.
        Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim modalOpen As Boolean = open.Any(Function(f) f.Modal AndAlso f.Visible)
        If mModalWasOpen AndAlso Not modalOpen Then
            For Each f As Form In open
                f.Enabled = True
            Next
        End If
        mModalWasOpen = modalOpen
        If Not mSheetChanged Then Return
        mSheetChanged = False
        Dim sheet As Excel.Worksheet = mApp.ActiveSheet
        If sheet Is Nothing Then Return
        Text = "Excel (stand-in) - " & sheet.Parent.Name & " - " & sheet.Name
        Dim used As Excel.Range = sheet.UsedRange
        Dim lastColumn As Integer = Math.Max(used.LastColumn, 8)
        mGrid.Columns.Clear()
        For c As Integer = 1 To lastColumn
            mGrid.Columns.Add(Excel.Worksheet.ColumnLetters(c), Excel.Worksheet.ColumnLetters(c))
        Next
        Dim selected As Integer = If(sheet.Selection Is Nothing OrElse sheet.Selection.Count = 1, 0, sheet.Selection.Column)
        ' Unlike Excel, the grid shows at most 2000 rows, and it always shows at least eight
        ' columns.
        For r As Integer = 1 To Math.Min(used.LastRow, 2000)
            Dim index As Integer = mGrid.Rows.Add()
            mGrid.Rows(index).HeaderCell.Value = CStr(r)
            For c As Integer = 1 To lastColumn
                mGrid.Rows(index).Cells(c - 1).Value = sheet.Cells(r, c).Value
            Next
        Next
        If selected > 0 AndAlso selected <= lastColumn Then mGrid.Columns(selected - 1).DefaultCellStyle.BackColor = Drawing.Color.LightSteelBlue
        mGrid.RowHeadersWidth = 60
    End Sub
End Class
