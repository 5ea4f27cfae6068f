' Stand-in for Excel (the host program "Excel.Application"), which is not here. FormProfile's Excel list
' (ExcelList) makes it with CreateObject("Excel.Application"): Mono's CreateObject finds this class by its
' ProgId in the assemblies beside the program. Only what ExcelList calls: Workbooks.Open, Worksheets,
' Cells(row, col).Value, SaveAs, Close, Quit. A workbook is one sheet kept as plain text, one sheet row a
' line, cells split by tabs (the form of the template ＮＣデータ作成リスト.xls); SaveAs writes it so.
Namespace Global.Excel

    <Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            Dim book As New Workbook
            For Each line In IO.File.ReadAllLines(Filename)
                book.Sheet.Rows.Add(New List(Of String)(line.Split(ControlChars.Tab)))
            Next
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Sheet As New Worksheet

        Public Function Worksheets(ByVal Index As Object) As Worksheet
            Return Sheet
        End Function

        Public Sub SaveAs(ByVal Filename As String)
            IO.File.WriteAllLines(Filename, Sheet.Rows.Select(Function(r) String.Join(ControlChars.Tab, r).TrimEnd(ControlChars.Tab)))
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly Property Rows As New List(Of List(Of String))

        Public Function Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
            Return New Range With {.Sheet = Me, .Row = Row, .Column = Column}
        End Function
    End Class

    Public Class Range
        Friend Sheet As Worksheet, Row, Column As Integer

        Public WriteOnly Property Value As Object
            Set(ByVal v As Object)
                While Sheet.Rows.Count < Row
                    Sheet.Rows.Add(New List(Of String))
                End While
                Dim r = Sheet.Rows(Row - 1)
                While r.Count < Column
                    r.Add("")
                End While
                r(Column - 1) = CStr(v)
            End Set
        End Property
    End Class
End Namespace
