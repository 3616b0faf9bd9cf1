' Stand-in for Microsoft.Office.Interop.Excel, which cannot be had here (no Excel, no COM).
' It keeps the cells that frmList writes into a workbook. When the application is made
' visible, it writes the first sheet as tab-separated text to a file in the temp folder and
' prints that file's path, so a person can see what Excel would have shown. As in Excel, a
' value written into a column that is not formatted as text ("@") is read as a number when it
' looks like one.
Imports System.Collections.Generic
Imports System.Linq
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        ''' <summary>
        ''' This is only stored here. Excel uses it to suppress its prompts, but this stub never
        ''' shows any.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True

        Private glbVisible As Boolean

        Public Property Visible As Boolean
            Get
                Return glbVisible
            End Get
            Set(ByVal value As Boolean)
                glbVisible = value
                If value AndAlso Workbooks.Count > 0 Then
                    Dim fileName As String = Path.Combine(Path.GetTempPath(), "TablesSearch_Excel_" & DateTime.Now.ToString("yyyyMMddHHmmssfff") & ".tsv")
                    File.WriteAllText(fileName, Workbooks(1).Worksheets(1).ToText(), Encoding.UTF8)
                    Console.WriteLine(fileName)
                End If
            End Set
        End Property
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Private ReadOnly glbBooks As New List(Of Workbook)

        Public Function Add() As Workbook
            glbBooks.Add(New Workbook)
            Return glbBooks(glbBooks.Count - 1)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return glbBooks.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Workbook
            Get
                Return glbBooks(index - 1)
            End Get
        End Property
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets
    End Class

    Public Class Sheets
        Private ReadOnly glbSheets As New List(Of Worksheet) From {New Worksheet}

        Default Public ReadOnly Property Item(ByVal index As Object) As Worksheet
            Get
                ' Only 1-based numbers work here. A sheet name, which Excel also accepts, fails in
                ' CInt.
                Return glbSheets(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Data As New Dictionary(Of Integer, Dictionary(Of Integer, Object))
        Friend ReadOnly ColumnFormats As New Dictionary(Of Integer, String)

        Public ReadOnly Property Columns(ByVal address As Object) As Range
            Get
                ' This stub reads only letter addresses, such as "C". A numeric index, which Excel
                ' takes as a column number, does not give that column here.
                Dim column As Integer = ColumnNumber(CStr(address))
                Return New Range(Me, 1, column, Integer.MaxValue, column)
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Return New Range(Me, row, column, row, column)
            End Get
        End Property

        ''' <summary>Range("A:C") for whole columns, or Range(cell, cell) for a block.</summary>
        Public ReadOnly Property Range(ByVal cell1 As Object, Optional ByVal cell2 As Object = Nothing) As Range
            Get
                If TypeOf cell1 Is Range Then
                    Dim first As Range = CType(cell1, Range)
                    Dim last As Range = If(cell2 Is Nothing, first, CType(cell2, Range))
                    Return New Range(Me, first.Row, first.Column, last.LastRow, last.LastColumn)
                End If
                Dim parts() As String = CStr(cell1).Split(":"c)
                Return New Range(Me, 1, ColumnNumber(parts(0)), Integer.MaxValue, ColumnNumber(parts(parts.Length - 1)))
            End Get
        End Property

        Friend Function ToText() As String
            Dim text As New StringBuilder
            If Data.Count = 0 Then Return ""
            Dim lastColumn As Integer = 0
            For Each row As Dictionary(Of Integer, Object) In Data.Values
                For Each column As Integer In row.Keys
                    lastColumn = Math.Max(lastColumn, column)
                Next
            Next
            For row As Integer = 1 To Data.Keys.Max()
                Dim values As New List(Of String)
                For column As Integer = 1 To lastColumn
                    Dim value As Object = Nothing
                    If Data.ContainsKey(row) Then Data(row).TryGetValue(column, value)
                    values.Add(Shown(value, column))
                Next
                text.Append(String.Join(vbTab, values)).Append(vbCrLf)
            Next
            Return text.ToString()
        End Function

        Private Function Shown(ByVal value As Object, ByVal column As Integer) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Dim format As String = Nothing
            Dim number As Double
            If TypeOf value Is String AndAlso Not (ColumnFormats.TryGetValue(column, format) AndAlso format = "@") AndAlso _
               Double.TryParse(CStr(value), number) Then
                Return number.ToString()
            End If
            Return Convert.ToString(value)
        End Function
    End Class

    Friend Module Address
        Friend Function ColumnNumber(ByVal address As String) As Integer
            Dim number As Integer = 0
            For Each letter As Char In address.ToUpperInvariant()
                number = number * 26 + (AscW(letter) - AscW("A"c) + 1)
            Next
            Return number
        End Function
    End Module

    Public Class Range
        Private ReadOnly glbSheet As Worksheet
        Friend ReadOnly Row, Column, LastRow, LastColumn As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer)
            glbSheet = sheet
            Me.Row = row
            Me.Column = column
            Me.LastRow = lastRow
            Me.LastColumn = lastColumn
        End Sub

        Public Property NumberFormatLocal As Object
            Get
                ' A column whose format was never set throws KeyNotFoundException here. Excel
                ' instead returns the current format.
                Return glbSheet.ColumnFormats(Column)
            End Get
            Set(ByVal value As Object)
                ' Formats are kept per column, not per cell. Setting a format on a single cell
                ' therefore formats its whole column in this stub.
                For column As Integer = Me.Column To LastColumn
                    glbSheet.ColumnFormats(column) = CStr(value)
                Next
            End Set
        End Property

        ''' <summary>Writes a 2-D array (rows, columns) into the block from its top left cell.</summary>
        Public Property Value As Object
            Get
                ' Only the top-left cell is returned, and an unwritten cell throws
                ' KeyNotFoundException. Excel returns an array for a multi-cell block and an empty
                ' value for a blank cell.
                Return glbSheet.Data(Row)(Column)
            End Get
            Set(ByVal value As Object)
                Dim values As Array = TryCast(value, Array)
                If values Is Nothing Then
                    Store(Row, Column, value)
                    Return
                End If
                For r As Integer = 0 To values.GetLength(0) - 1
                    For c As Integer = 0 To values.GetLength(1) - 1
                        Store(Row + r, Column + c, values.GetValue(r + values.GetLowerBound(0), c + values.GetLowerBound(1)))
                    Next
                Next
            End Set
        End Property

        Private Sub Store(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            If Not glbSheet.Data.ContainsKey(row) Then glbSheet.Data(row) = New Dictionary(Of Integer, Object)
            glbSheet.Data(row)(column) = value
        End Sub

        Public ReadOnly Property CurrentRegion As Range
            Get
                ' Excel expands to the block bounded by blank rows and columns. This stub returns
                ' the range unchanged.
                Return Me
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(glbSheet, 1, Column, Integer.MaxValue, LastColumn)
            End Get
        End Property

        ''' <summary>Column widths are not kept: there is nothing to draw.</summary>
        Public Function AutoFit() As Object
            Return True
        End Function
    End Class

End Namespace
