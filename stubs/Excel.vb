' Stand-in for Microsoft Excel, which GearTrax drives through COM (CreateObject("Excel.Application"))
' to export data sheets and X-Y points. It keeps workbooks, sheets and the cell values written to
' them; formatting calls are accepted and ignored. Each workbook is written as text (one line per
' row, cells separated by tabs, under a line naming the sheet) to <temp>/Excel stand-in/BookN.txt
' whenever its cells change, so the exported values can be read.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application"), ComVisible(True)>
    Public Class Application
        ''' <summary>
        ''' This counter is shared by every Application in the process, so a second Application goes
        ''' on from the next BookN, whereas a new Excel instance starts again at Book1.
        ''' </summary>
        Private Shared s_Books As Integer
        Friend ReadOnly Books As New List(Of Workbook)
        Friend ActiveSheet As Worksheet
        ''' <summary>
        ''' Setting this shows no window here, unlike Excel.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property Selection As Range
        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return New Workbooks With {.App = Me}
            End Get
        End Property
        ''' <summary>The sheets of the active workbook; with no workbook open this fails, as in Excel.</summary>
        Public ReadOnly Property Sheets As Sheets
            Get
                If ActiveSheet Is Nothing Then Throw New COMException("No workbook is open.")
                Return New Sheets With {.Book = ActiveSheet.Book}
            End Get
        End Property
        Public Function Range(Cell1 As String) As Range
            Return New Range(ActiveSheet, Cell1)
        End Function
        Public Function Columns(Index As String) As Range
            Return New Range(ActiveSheet, Index)
        End Function
        Friend Function NewBook() As Workbook
            s_Books += 1
            Dim Book As New Workbook With {.App = Me, .Name = "Book" & s_Books}
            Books.Add(Book)
            Book.AddSheet()
            Return Book
        End Function
    End Class

    Public Class Workbooks
        Friend App As Application
        Public Function Add() As Workbook
            Return App.NewBook()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return App.Books.Count
            End Get
        End Property
    End Class

    Public Class Workbook
        Friend App As Application
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Public Property Name As String
        ''' <summary>A new sheet goes before the active one and becomes the active sheet.</summary>
        Friend Function AddSheet() As Worksheet
            Dim Sheet As New Worksheet With {.Book = Me, .Name = "Sheet" & (SheetList.Count + 1)}
            Dim i As Integer = If(App.ActiveSheet IsNot Nothing AndAlso App.ActiveSheet.Book Is Me, SheetList.IndexOf(App.ActiveSheet), 0)
            SheetList.Insert(i, Sheet)
            App.ActiveSheet = Sheet
            Return Sheet
        End Function
        ''' <summary>The file the workbook's text is written to.</summary>
        Public ReadOnly Property FullName As String
            Get
                Return Path.Combine(Path.GetTempPath(), "Excel stand-in", Name & ".txt")
            End Get
        End Property
        Friend Sub Save()
            Dim sb As New Text.StringBuilder
            For Each Sheet As Worksheet In SheetList
                sb.AppendLine("[" & Sheet.Name & "]")
                If Sheet.Cells.Count = 0 Then Continue For
                For r As Integer = 1 To Sheet.Cells.Keys.Max(Function(k) k.Item1)
                    Dim intRow As Integer = r
                    Dim intLast As Integer = Sheet.Cells.Keys.Where(Function(k) k.Item1 = intRow).Select(Function(k) k.Item2).DefaultIfEmpty(0).Max()
                    sb.AppendLine(String.Join(vbTab, Enumerable.Range(1, intLast).Select(Function(c) Sheet.Text(intRow, c))))
                Next
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(FullName))
            File.WriteAllText(FullName, sb.ToString)
        End Sub
    End Class

    Public Class Sheets
        Friend Book As Workbook
        Public Function Add() As Worksheet
            Return Book.AddSheet()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Book.SheetList.Count
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend Book As Workbook
        Friend ReadOnly Cells As New Dictionary(Of Tuple(Of Integer, Integer), Object)
        Public Property Name As String
        Friend Function Text(Row As Integer, Column As Integer) As String
            Dim Value As Object = Nothing
            Cells.TryGetValue(Tuple.Create(Row, Column), Value)
            Return If(Value Is Nothing, "", CStr(Value))
        End Function
    End Class

    ''' <summary>A block of cells, e.g. "A1:D20", "A1" or the columns "A:B".</summary>
    Public Class Range
        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_Row1, m_Col1, m_Row2, m_Col2 As Integer
        Friend Sub New(Sheet As Worksheet, Address As String)
            m_Sheet = Sheet
            Dim Ends() As String = Address.Split(":"c)
            Cell(Ends(0), m_Row1, m_Col1)
            Cell(Ends(Ends.Length - 1), m_Row2, m_Col2)
        End Sub
        Private Shared Sub Cell(strCell As String, ByRef Row As Integer, ByRef Col As Integer)
            Dim strLetters As String = New String(strCell.TakeWhile(Function(ch) Char.IsLetter(ch)).ToArray()).ToUpperInvariant()
            Col = strLetters.Aggregate(0, Function(n, ch) n * 26 + (AscW(ch) - 64))
            ' A bare column such as "A" gets row 0, so Columns("A:B") covers only row 0, which
            ' Save never writes. In Excel it covers every row of those columns.
            Row = If(strLetters.Length < strCell.Length, CInt(strCell.Substring(strLetters.Length)), 0)
        End Sub
        ''' <summary>A single value fills every cell; a 2D array fills the cells from the top left, as far as both reach.</summary>
        Public Property Value As Object
            Get
                If m_Row1 = m_Row2 And m_Col1 = m_Col2 Then
                    Dim v As Object = Nothing
                    m_Sheet.Cells.TryGetValue(Tuple.Create(m_Row1, m_Col1), v)
                    Return v
                End If
                ' The array returned here is zero-based, whereas Excel returns a multi-cell Value
                ' with lower bounds of 1.
                Dim A(m_Row2 - m_Row1, m_Col2 - m_Col1) As Object
                For r As Integer = 0 To m_Row2 - m_Row1
                    For c As Integer = 0 To m_Col2 - m_Col1
                        m_Sheet.Cells.TryGetValue(Tuple.Create(m_Row1 + r, m_Col1 + c), A(r, c))
                    Next
                Next
                Return A
            End Get
            Set(value As Object)
                Dim A As Array = TryCast(value, Array)
                For r As Integer = 0 To m_Row2 - m_Row1
                    For c As Integer = 0 To m_Col2 - m_Col1
                        If A Is Nothing Then
                            m_Sheet.Cells(Tuple.Create(m_Row1 + r, m_Col1 + c)) = value
                        ElseIf A.Rank = 2 AndAlso r <= A.GetUpperBound(0) AndAlso c <= A.GetUpperBound(1) Then
                            m_Sheet.Cells(Tuple.Create(m_Row1 + r, m_Col1 + c)) = A.GetValue(r, c)
                        End If
                    Next
                Next
                m_Sheet.Book.Save()
            End Set
        End Property
        Public Function [Select]() As Boolean
            m_Sheet.Book.App.Selection = Me
            Return True
        End Function
        ' Formatting: accepted and not kept.
        Public Property ColumnWidth As Double
        Public Property NumberFormat As String
        Public Property HorizontalAlignment As Integer
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Columns As Range
            Get
                Return Me
            End Get
        End Property
        Public Function AutoFit() As Object
            Return True
        End Function
        Public ReadOnly Property Borders(Index As Integer) As Border
            Get
                Return New Border
            End Get
        End Property
    End Class

    Public Class Font
        Public Property FontStyle As String
    End Class
    Public Class Border
        Public Property LineStyle As Integer
        Public Property Weight As Integer
        Public Property ColorIndex As Integer
    End Class

End Namespace
