' Stand-in for Excel, a host program that can't be had here. CreateObject("Excel.Application")
' finds Application by its ProgId. A worksheet keeps the cells it is given and SaveAs writes them
' as tab-separated rows, the first row first; ADODB's Jet stand-in reads the same layout.
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property ScreenUpdating As Boolean = True
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks(Me)

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly owner As Application

        Public Sub New(ByVal app As Application)
            owner = app
        End Sub

        Public Function Add() As Workbook
            Return New Workbook(owner)
        End Function

        Public Sub Close()
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly sheet As Worksheet

        Public Sub New(ByVal app As Application)
            sheet = New Worksheet(app)
        End Sub

        ' A new book has one sheet, Sheet1.
        Public ReadOnly Property Worksheets(ByVal index As Integer) As Worksheet
            Get
                If index <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return sheet
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly values As New Dictionary(Of Tuple(Of Integer, Integer), Object)
        Private lastRow, lastCol As Integer

        Public Sub New(ByVal app As Application)
            Application = app
        End Sub

        Public ReadOnly Property Application As Application

        Public WriteOnly Property Cells(ByVal row As Integer, ByVal col As Integer) As Object
            Set(ByVal value As Object)
                values(Tuple.Create(row, col)) = value
                lastRow = Math.Max(lastRow, row)
                lastCol = Math.Max(lastCol, col)
            End Set
        End Property

        Public Sub SaveAs(ByVal fileName As String)
            Dim lines As New List(Of String)
            For r As Integer = 1 To lastRow
                Dim fields As New List(Of String)
                For c As Integer = 1 To lastCol
                    Dim value As Object = Nothing
                    values.TryGetValue(Tuple.Create(r, c), value)
                    fields.Add(CStr(value))
                Next
                lines.Add(String.Join(vbTab, fields))
            Next
            IO.File.WriteAllLines(fileName, lines)
        End Sub
    End Class

End Namespace
