' Stand-in for Excel's interop assembly, Microsoft.Office.Interop.Excel. There is no Excel and no
' COM here, so these classes hold only the members that Form1 calls and read and write real
' workbooks through NPOI. Excel's own window is not rebuilt; its question before SaveAs replaces a
' file is a message box.
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel

Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks()

    ' There is no window to show: the value is only kept.
    Public Property Visible As Boolean

    ' There is no Excel process to end.
    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    ' A new .xlsx workbook with one sheet.
    Public Function Add() As Workbook
        Dim livro As New XSSFWorkbook()
        livro.CreateSheet()
        Return New Workbook(livro, Nothing)
    End Function

    ' Opens .xlsx, .xlsm and .xls. The file is read into memory and left free, so it can be
    ' renamed while the workbook is open.
    Public Function Open(Filename As String) As Workbook
        Using arquivo As FileStream = File.OpenRead(Filename)
            Return New Workbook(WorkbookFactory.Create(arquivo), Filename)
        End Using
    End Function
End Class

Public Class Workbook
    Private ReadOnly livro As IWorkbook
    Private caminho As String

    Friend Sub New(livro As IWorkbook, caminho As String)
        Me.livro = livro
        Me.caminho = caminho
    End Sub

    ' Sheets are counted from 1, as in Excel.
    Public ReadOnly Property Sheets(Index As Integer) As Worksheet
        Get
            Return New Worksheet(livro.GetSheetAt(Index - 1))
        End Get
    End Property

    ' Writes the workbook in its own format: .xlsx for one made by Workbooks.Add. As Excel does,
    ' it asks before it replaces a file, and fails unless the answer is Yes.
    Public Sub SaveAs(Filename As String)
        If File.Exists(Filename) AndAlso MessageBox.Show($"A file named '{Filename}' already exists. Replace it?", "Excel", MessageBoxButtons.YesNo) <> DialogResult.Yes Then
            Throw New IOException($"SaveAs failed: {Filename}")
        End If
        caminho = Filename
        Gravar()
    End Sub

    Public Sub Close(SaveChanges As Boolean)
        If SaveChanges Then Gravar()
        livro.Close()
    End Sub

    Private Sub Gravar()
        Using arquivo As FileStream = File.Create(caminho)
            livro.Write(arquivo, False)
        End Using
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly folha As ISheet

    Friend Sub New(folha As ISheet)
        Me.folha = folha
    End Sub

    ' Rows and columns are counted from 1, as in Excel.
    Public ReadOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
        Get
            Return New Range(folha, RowIndex - 1, ColumnIndex - 1)
        End Get
    End Property

    ' All the sheet's columns: Form1 only fits them.
    Public ReadOnly Property Columns As Range
        Get
            Return New Range(folha, -1, -1)
        End Get
    End Property
End Class

Public Class Range
    Private ReadOnly folha As ISheet
    Private ReadOnly linha As Integer
    Private ReadOnly coluna As Integer

    Friend Sub New(folha As ISheet, linha As Integer, coluna As Integer)
        Me.folha = folha
        Me.linha = linha
        Me.coluna = coluna
    End Sub

    ' The cell, or Nothing where it was never written.
    Private Function Existente() As ICell
        Return folha.GetRow(linha)?.GetCell(coluna)
    End Function

    ' Nothing for an empty cell, else its text, number, date or boolean. A string is written as
    ' text and any other value as a number.
    Public Property Value As Object
        Get
            Dim celula As ICell = Existente()
            If celula Is Nothing Then Return Nothing
            Select Case If(celula.CellType = CellType.Formula, celula.CachedFormulaResultType, celula.CellType)
                Case CellType.String
                    Return celula.StringCellValue
                Case CellType.Numeric
                    Return If(DateUtil.IsCellDateFormatted(celula), CObj(celula.DateCellValue), celula.NumericCellValue)
                Case CellType.Boolean
                    Return celula.BooleanCellValue
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(valor As Object)
            Dim nova As ICell = CellUtil.GetCell(CellUtil.GetRow(linha, folha), coluna)
            If valor Is Nothing Then
                nova.SetBlank()
            ElseIf TypeOf valor Is String Then
                nova.SetCellValue(CStr(valor))
            Else
                nova.SetCellValue(CDbl(valor))
            End If
        End Set
    End Property

    ' The text that the cell shows, with its number format applied; "" for an empty cell.
    Public ReadOnly Property Text As Object
        Get
            Return New DataFormatter().FormatCellValue(Existente(), folha.Workbook.GetCreationHelper().CreateFormulaEvaluator())
        End Get
    End Property

    ' Fits every used column of the sheet to its contents.
    Public Sub AutoFit()
        Dim colunas As Integer = 0
        For Each fileira As IRow In folha
            colunas = Math.Max(colunas, fileira.LastCellNum)
        Next
        For c As Integer = 0 To colunas - 1
            folha.AutoSizeColumn(c)
        Next
    End Sub
End Class
