' Stands in for Excel's object model (Microsoft.Office.Interop.Excel), the add-in's host: only the
' members the add-in calls, over cells held in memory. A workbook can be opened from a CSV file.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Cells live in each Worksheet's dictionary, keyed by row times 100000 plus column, and a
    ''' Range holds only its corner numbers and reads or writes through its sheet. Every cell write,
    ''' new workbook or sheet, and selection raises Application.Changed.
    ''' </summary>
    Public Class Application
        Private ReadOnly mWorkbooks As Workbooks

        ''' <summary>Raised after any cell, selection or sheet of any open workbook changes.</summary>
        Public Event Changed As EventHandler

        Public Sub New()
            mWorkbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        Public Property ActiveWorkbook As Workbook

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)
        Private ReadOnly mApp As Application

        Friend Sub New(ByVal app As Application)
            mApp = app
        End Sub

        ''' <summary>A new workbook with one empty sheet, made the active one.</summary>
        Public Overloads Function Add() As Workbook
            Dim book As New Workbook(mApp, "Book" & (Count + 1))
            book.Worksheets.Add()
            MyBase.Add(book)
            mApp.ActiveWorkbook = book
            mApp.OnChanged()
            Return book
        End Function

        ''' <summary>Opens a CSV file: its first line is row 1 and its first field column A.</summary>
        Public Function Open(ByVal Filename As String) As Workbook
            Dim book As New Workbook(mApp, IO.Path.GetFileName(Filename))
            Dim sheet As Worksheet = book.Worksheets.Add()
            sheet.Name = IO.Path.GetFileNameWithoutExtension(Filename)
            Dim row As Integer = 0
            ' Lines are read one at a time, so a quoted field holding a line break is split across
            ' rows here, whereas Excel reads it as one cell.
            For Each line As String In IO.File.ReadAllLines(Filename, Text.Encoding.UTF8)
                row += 1
                Dim fields As List(Of String) = SplitCsvLine(line)
                For col As Integer = 0 To fields.Count - 1
                    ' Unlike Excel, which turns numeric and date text from a CSV into numbers and
                    ' dates, every field is kept as a String here, and an empty field leaves its
                    ' cell empty.
                    If fields(col) <> "" Then sheet.Cells(row, col + 1).Value = fields(col)
                Next
            Next
            MyBase.Add(book)
            mApp.ActiveWorkbook = book
            mApp.OnChanged()
            Return book
        End Function

        Private Shared Function SplitCsvLine(ByVal line As String) As List(Of String)
            Dim fields As New List(Of String)
            Dim field As New Text.StringBuilder
            Dim quoted As Boolean = False
            Dim i As Integer = 0
            While i < line.Length
                Dim c As Char = line(i)
                If quoted Then
                    If c = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        field.Append(""""c)
                        i += 1
                    ElseIf c = """"c Then
                        quoted = False
                    Else
                        field.Append(c)
                    End If
                ElseIf c = """"c Then
                    quoted = True
                ElseIf c = ","c Then
                    fields.Add(field.ToString())
                    field.Clear()
                Else
                    field.Append(c)
                End If
                i += 1
            End While
            fields.Add(field.ToString())
            Return fields
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly mSheets As Sheets

        Friend Sub New(ByVal app As Application, ByVal bookName As String)
            Application = app
            Name = bookName
            mSheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Application As Application
        Public Property Name As String

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return mSheets
            End Get
        End Property

        Public Property ActiveSheet As Worksheet
    End Class

    Public Class Sheets
        Inherits List(Of Worksheet)
        Private ReadOnly mBook As Workbook

        Friend Sub New(ByVal book As Workbook)
            mBook = book
        End Sub

        ''' <summary>As in Excel, the new sheet becomes the active one.</summary>
        Public Overloads Function Add() As Worksheet
            Dim sheet As New Worksheet(mBook, "Sheet" & (Count + 1))
            MyBase.Add(sheet)
            mBook.ActiveSheet = sheet
            mBook.Application.OnChanged()
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly mCells As New Dictionary(Of Long, Object)

        Friend Sub New(ByVal book As Workbook, ByVal sheetName As String)
            Parent = book
            Name = sheetName
        End Sub

        Public ReadOnly Property Parent As Workbook
        Public Property Name As String

        ''' <summary>The range last selected on this sheet, such as a whole column.</summary>
        Public Property Selection As Range

        ''' <summary>One cell by its address, such as "B5".</summary>
        Public Function Range(ByVal Cell1 As String) As Range
            Dim letters As String = ""
            Dim digits As String = ""
            For Each c As Char In Cell1.Trim().ToUpperInvariant()
                If Char.IsLetter(c) Then letters &= c Else digits &= c
            Next
            ' Only a single-cell address is handled here, and there is no Cell2 argument; Excel's
            ' Range also takes areas such as "A1:C3".
            Dim row As Integer = CInt(digits)
            Dim col As Integer = ColumnNumber(letters)
            Return New Range(Me, row, col, row, col)
        End Function

        Public Function Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Return New Range(Me, RowIndex, ColumnIndex, RowIndex, ColumnIndex)
        End Function

        ''' <summary>A whole column by its letters, such as "B".</summary>
        Public Function Columns(ByVal ColumnLetters As String) As Range
            Dim col As Integer = ColumnNumber(ColumnLetters)
            Return New Range(Me, 1, col, Worksheet.MaxRows, col)
        End Function

        ''' <summary>The block from the first to the last row and column that hold a value.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If mCells.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Dim top As Integer = Integer.MaxValue, bottom As Integer = 0
                Dim left As Integer = Integer.MaxValue, right As Integer = 0
                For Each key As Long In mCells.Keys
                    Dim r As Integer = CInt(key \ KeyBase), c As Integer = CInt(key Mod KeyBase)
                    top = Math.Min(top, r) : bottom = Math.Max(bottom, r)
                    left = Math.Min(left, c) : right = Math.Max(right, c)
                Next
                Return New Range(Me, top, left, bottom, right)
            End Get
        End Property

        Public Const MaxRows As Integer = 1048576
        Private Const KeyBase As Long = 100000

        Friend Function GetValue(ByVal row As Integer, ByVal col As Integer) As Object
            Dim value As Object = Nothing
            mCells.TryGetValue(row * KeyBase + col, value)
            Return value
        End Function

        Friend Sub SetValue(ByVal row As Integer, ByVal col As Integer, ByVal value As Object)
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                mCells.Remove(row * KeyBase + col)
            Else
                mCells(row * KeyBase + col) = value
            End If
            Parent.Application.OnChanged()
        End Sub

        Friend Sub OnSelected(ByVal target As Range)
            Selection = target
            Parent.ActiveSheet = Me
            Parent.Application.OnChanged()
        End Sub

        ''' <summary>"A" is 1, "Z" 26, "AA" 27 and so on.</summary>
        Public Shared Function ColumnNumber(ByVal letters As String) As Integer
            Dim n As Integer = 0
            For Each c As Char In letters.Trim().ToUpperInvariant()
                n = n * 26 + (AscW(c) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        Public Shared Function ColumnLetters(ByVal number As Integer) As String
            Dim s As String = ""
            While number > 0
                s = ChrW(AscW("A"c) + (number - 1) Mod 26) & s
                number = (number - 1) \ 26
            End While
            Return s
        End Function
    End Class

    Public Class Range
        Private ReadOnly mSheet As Worksheet
        Private ReadOnly mCountRows As Boolean

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer, Optional ByVal countRows As Boolean = False)
            mSheet = sheet
            Row = top : Column = left : LastRow = bottom : LastColumn = right
            mCountRows = countRows
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property LastRow As Integer
        Public ReadOnly Property LastColumn As Integer

        ''' <summary>The same block, whose Count counts its rows.</summary>
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(mSheet, Row, Column, LastRow, LastColumn, True)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If mCountRows Then Return LastRow - Row + 1
                Return (LastRow - Row + 1) * (LastColumn - Column + 1)
            End Get
        End Property

        ''' <summary>The value of the block's first cell; setting it sets every cell of the block.</summary>
        Public Property Value As Object
            Get
                ' Unlike Excel, which returns a two-dimensional array for a block of several
                ' cells, a multi-cell block yields a single value here.
                Return mSheet.GetValue(Row, Column)
            End Get
            Set(ByVal v As Object)
                For r As Integer = Row To LastRow
                    For c As Integer = Column To LastColumn
                        mSheet.SetValue(r, c, v)
                    Next
                Next
            End Set
        End Property

        Public Function [Select]() As Object
            ' Excel fails when the range's sheet is not the active one; here, selecting also makes
            ' the sheet active.
            mSheet.OnSelected(Me)
            Return True
        End Function
    End Class
End Namespace
