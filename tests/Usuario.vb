Imports System.Reflection
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

' What a user of Form1 does and sees: clicks, dialogs and message boxes, files and workbooks.
Friend Module Usuario
    ' Shows the form and clicks the named button. A Timer ticks inside the modal loop of each
    ' dialog and message box that the click opens: each folder or file dialog gets the next of
    ' escolhas (Nothing cancels it), and each message box is read and closed. Returns the messages.
    Function Clicar(form As Form, botao As String, ParamArray escolhas() As String) As List(Of String)
        Dim mensagens As New List(Of String)
        Dim respostas As New Queue(Of String)(escolhas)
        Dim relogio As New Timer With {.Interval = 20}
        AddHandler relogio.Tick,
            Sub()
                For Each aberta As Form In Application.OpenForms
                    If aberta Is form OrElse Not aberta.Visible Then Continue For
                    ' Under Mono a dialog's form holds its CommonDialog in "owner", and a message
                    ' box holds its text in "msgbox_text".
                    Dim dialogo As Object = Campo(aberta, "owner")
                    If dialogo Is Nothing Then
                        mensagens.Add(Campo(aberta, "msgbox_text"))
                        aberta.DialogResult = DialogResult.OK
                    ElseIf respostas.Peek() Is Nothing Then
                        respostas.Dequeue()
                        aberta.DialogResult = DialogResult.Cancel
                    ElseIf TypeOf dialogo Is FolderBrowserDialog Then
                        dialogo.SelectedPath = respostas.Dequeue()
                        aberta.DialogResult = DialogResult.OK
                    Else
                        ' A file dialog takes the name typed into its box when Open is clicked.
                        Campo(dialogo, "fileNameComboBox", GetType(FileDialog)).Text = respostas.Dequeue()
                        aberta.AcceptButton.PerformClick()
                    End If
                    Exit For
                Next
            End Sub
        form.Show()
        relogio.Start()
        CType(form.Controls(botao), Button).PerformClick()
        relogio.Dispose()
        Return mensagens
    End Function

    Private Function Campo(objeto As Object, nome As String, Optional tipo As Type = Nothing) As Object
        Return If(tipo, objeto.GetType()).GetField(nome, BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(objeto)
    End Function

    ' A new temporary folder holding the given files, at relative paths.
    Function Pasta(ParamArray arquivos() As String) As String
        Dim caminho As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(caminho)
        For Each arquivo In arquivos
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(caminho, arquivo)))
            File.WriteAllText(Path.Combine(caminho, arquivo), arquivo)
        Next
        Return caminho
    End Function

    ' The names of the files in a folder, in order.
    Function Nomes(pasta As String) As String()
        Return Directory.GetFiles(pasta).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    ' Writes a workbook: a header row, then one row a pair of names; Nothing leaves a cell empty.
    Function Planilha(caminho As String, ParamArray linhas()() As String) As String
        Dim livro As New XSSFWorkbook()
        Dim folha As ISheet = livro.CreateSheet()
        folha.CreateRow(0).CreateCell(0).SetCellValue("NOME ATUAL")
        For i As Integer = 0 To linhas.Length - 1
            Dim fileira As IRow = folha.CreateRow(i + 1)
            For c As Integer = 0 To linhas(i).Length - 1
                If linhas(i)(c) IsNot Nothing Then fileira.CreateCell(c).SetCellValue(linhas(i)(c))
            Next
        Next
        Using arquivo As FileStream = File.Create(caminho)
            livro.Write(arquivo, False)
        End Using
        Return caminho
    End Function

    Function Ler(caminho As String) As ISheet
        Using arquivo As FileStream = File.OpenRead(caminho)
            Return WorkbookFactory.Create(arquivo).GetSheetAt(0)
        End Using
    End Function

    ' Each row's shown cells joined by "|": the first row, then the others in order.
    Function Linhas(folha As ISheet) As List(Of String)
        Dim formato As New DataFormatter()
        Dim resultado As New List(Of String)
        For Each fileira As IRow In folha
            resultado.Add(String.Join("|", Enumerable.Range(0, fileira.LastCellNum).Select(Function(c) formato.FormatCellValue(fileira.GetCell(c)))))
        Next
        resultado.Sort(1, resultado.Count - 1, StringComparer.Ordinal)
        Return resultado
    End Function
End Module
