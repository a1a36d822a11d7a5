Imports NPOI.SS.UserModel

' Form1's five jobs, driven through its buttons as a user clicks them.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new Form1Tests for each test, so every test gets its own Form1, which Dispose
    ''' then releases.
    ''' </summary>
    Private ReadOnly form As New Form1()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Sub StartOpensTheWindowWithItsFiveButtons()
        ' The button texts are collected inside the timer handler, while the program's own window
        ' is open, and are checked only after the entry point returns.
        Dim botoes As New List(Of String)
        Dim relogio As New Timer With {.Interval = 20}
        AddHandler relogio.Tick,
            Sub()
                relogio.Stop()
                ' The form field is never shown in this test, so the only Form1 in
                ' Application.OpenForms is the one the entry point opened, and Single finds it.
                Dim janela As Form = Application.OpenForms.OfType(Of Form1)().Single()
                botoes.AddRange(janela.Controls.OfType(Of Button)().Select(Function(b) b.Text))
                Assert.NotNull(janela.Controls("ProgressBar1"))
                Assert.NotNull(CType(janela.Controls("StatusStrip1"), StatusStrip).Items("ToolStripStatusLabel1"))
                ' Closing the window lets the Invoke call below return, so the assertion runs
                ' after botoes has been filled.
                janela.Close()
            End Sub
        relogio.Start()
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        ' The expected order is the order of the buttons in the form's Controls collection, not
        ' their order on screen.
        Assert.Equal({"Aplicar renomeações da planilha preenchida", "Gerar planilha para renomear arquivos",
                      "Renomear arquivos com base em planilha Excel", "Exportar todos os arquivos de subpastas (recursivo)",
                      "Exportar arquivos da pasta principal"}, botoes)
    End Sub

    <Fact>
    Sub ExportListsTheFilesDirectlyInTheFolder()
        Dim pasta As String = Usuario.Pasta("a.txt", "LEIAME", Path.Combine("sub", "c.txt"))
        Dim lista As String = Path.Combine(pasta, "LISTA NOMES.xlsx")
        ' Clicar returns every message box text, so exactly one message means no other box
        ' appeared.
        Assert.Equal({"Arquivo Excel salvo e aberto: " & lista}, Clicar(form, "btnExportarExcel", pasta))
        Dim folha As ISheet = Ler(lista)
        ' Linhas keeps the header first and sorts the other rows ordinally, so "LEIAME" comes
        ' before "a.txt" because 'L' sorts below 'a'; sub/c.txt is not listed because only files
        ' directly in the folder count.
        Assert.Equal({"Nome do Arquivo|Caminho Completo", "LEIAME|" & Path.Combine(pasta, "LEIAME"),
                      "a.txt|" & Path.Combine(pasta, "a.txt")}, Linhas(folha))
        ' Only columns 0 and 1 hold text, so column 1 must have been fitted wider than the empty
        ' column 2, which keeps its default width.
        Assert.True(folha.GetColumnWidth(1) > folha.GetColumnWidth(2))
    End Sub

    <Fact>
    Sub ExportOfSubfoldersGivesEachFileItsRelativeFolder()
        Dim pasta As String = Usuario.Pasta("one.txt", Path.Combine("A", "B", "two.pdf"))
        Dim lista As String = Path.Combine(pasta, "Nomes Subpastas.xlsx")
        Assert.Equal({"Arquivo Excel salvo e aberto: " & lista}, Clicar(form, "btnExportarSubarquivos", pasta))
        ' one.txt sits in the chosen folder itself, so its third cell is empty text and its row
        ' ends in "|".
        Assert.Equal({"Nome do Arquivo|Caminho Completo|Subpasta Relativa", "one.txt|" & Path.Combine(pasta, "one.txt") & "|",
                      "two.pdf|" & Path.Combine(pasta, "A", "B", "two.pdf") & "|" & Path.Combine("A", "B")}, Linhas(Ler(lista)))
    End Sub

    <Theory>
    <InlineData("btnExportarExcel", "Nenhum arquivo encontrado na pasta selecionada.")>
    <InlineData("btnExportarSubarquivos", "Nenhum arquivo encontrado nas subpastas.")>
    <InlineData("btnGerarPlanilhaRenome", "Nenhum arquivo encontrado.")>
    Sub AFolderWithNoFilesGivesAMessageAndNoWorkbook(botao As String, mensagem As String)
        ' An empty folder, which must still be empty after the click, so no workbook was written.
        Dim pasta As String = Usuario.Pasta()
        Assert.Equal({mensagem}, Clicar(form, botao, pasta))
        Assert.Empty(Directory.GetFileSystemEntries(pasta))
    End Sub

    ' The workbook of an earlier run is in the folder, so the second workbook lists it beside a.txt.
    <Theory>
    <InlineData("btnExportarExcel", "Arquivo Excel salvo e aberto: ", "LISTA NOMES.xlsx")>
    <InlineData("btnExportarSubarquivos", "Arquivo Excel salvo e aberto: ", "Nomes Subpastas.xlsx")>
    <InlineData("btnGerarPlanilhaRenome", "Planilha criada: ", "Renomear.xlsx")>
    Sub ASecondRunReplacesTheWorkbookWithoutAsking(botao As String, mensagem As String, nome As String)
        Dim pasta As String = Usuario.Pasta("a.txt")
        ' The first run writes the workbook. The second then finds it beside a.txt, giving a
        ' header and two rows; a replace question from SaveAs would have added a second message.
        Clicar(form, botao, pasta)
        Assert.Equal({mensagem & Path.Combine(pasta, nome)}, Clicar(form, botao, pasta))
        Assert.Equal(3, Linhas(Ler(Path.Combine(pasta, nome))).Count)
    End Sub

    <Fact>
    Sub RenameFromAWorkbook()
        Dim pasta As String = Usuario.Pasta("a.txt")
        ' The folder then holds a.txt and nomes.xlsx, and the workbook asks for a.txt to become
        ' x.txt.
        Dim planilha As String = Usuario.Planilha(Path.Combine(pasta, "nomes.xlsx"), {"a.txt", "x.txt"})
        Assert.Equal({"Arquivos renomeados com base na planilha!"}, Clicar(form, "btnRenomearComPlanilha", pasta, planilha))
        Assert.Equal({"nomes.xlsx", "x.txt"}, Nomes(pasta))
    End Sub

    <Fact>
    Sub GenerateTheRenameTemplate()
        Dim pasta As String = Usuario.Pasta("a.txt", "b.txt")
        Dim modelo As String = Path.Combine(pasta, "Renomear.xlsx")
        Assert.Equal({"Planilha criada: " & modelo}, Clicar(form, "btnGerarPlanilhaRenome", pasta))
        ' Template rows hold only the current name, and Linhas stops at each row's last cell, so
        ' there is no trailing "|".
        Assert.Equal({"NOME ATUAL|NOVO NOME", "a.txt", "b.txt"}, Linhas(Ler(modelo)))
    End Sub

    <Fact>
    Sub ApplyTheFilledInTemplateSkipsBlankNewNames()
        Dim pasta As String = Usuario.Pasta("a.txt", "b.txt", "c.txt")
        ' The b.txt row has no new name and is skipped, so only a and c are renamed.
        Dim planilha As String = Usuario.Planilha(Path.Combine(pasta, "nomes.xlsx"), {"a.txt", "x.txt"}, {"b.txt"}, {"c.txt", "y.txt"})
        Assert.Equal({"Renomeação concluída com sucesso!"}, Clicar(form, "btnAplicarRenomeacao", pasta, planilha))
        Assert.Equal({"b.txt", "nomes.xlsx", "x.txt", "y.txt"}, Nomes(pasta))
        Dim barra As ProgressBar = form.Controls("ProgressBar1")
        ' The bar advances once per data row (three), while the status counts only the two files
        ' actually renamed.
        Assert.Equal({3, 3}, {barra.Value, barra.Maximum})
        Assert.Equal("Renomeação finalizada. Total: 2 arquivo(s).", CType(form.Controls("StatusStrip1"), StatusStrip).Items("ToolStripStatusLabel1").Text)
    End Sub

    ' A row with no new name ends a rename from a workbook, but applying the filled-in template
    ' skips it.
    <Theory>
    <InlineData("btnRenomearComPlanilha", "Arquivos renomeados com base na planilha!", "c.txt")>
    <InlineData("btnAplicarRenomeacao", "Renomeação concluída com sucesso!", "d.txt")>
    Sub AMissingFileOrATakenNameIsReportedAndTheFileKeepsItsName(botao As String, fim As String, depoisDoVazio As String)
        Dim pasta As String = Usuario.Pasta("a.txt", "b.txt", "c.txt")
        ' The rows in order: a missing file, a rename onto a name that is taken, a row with no new
        ' name, then c.txt to d.txt.
        Dim planilha As String = Usuario.Planilha(Path.Combine(pasta, "nomes.xlsx"),
                                                  {"falta.txt", "z.txt"}, {"a.txt", "b.txt"}, {"b.txt"}, {"c.txt", "d.txt"})
        Assert.Equal({"Arquivo não encontrado: falta.txt", "Já existe um arquivo com o nome: b.txt", fim}, Clicar(form, botao, pasta, planilha))
        Assert.Equal({"a.txt", "b.txt", depoisDoVazio, "nomes.xlsx"}, Nomes(pasta))
    End Sub

    <Theory>
    <InlineData("btnExportarExcel", False)>
    <InlineData("btnExportarSubarquivos", False)>
    <InlineData("btnRenomearComPlanilha", False)>
    <InlineData("btnRenomearComPlanilha", True)>
    <InlineData("btnGerarPlanilhaRenome", False)>
    <InlineData("btnAplicarRenomeacao", False)>
    <InlineData("btnAplicarRenomeacao", True)>
    Sub CancelInADialogEndsTheJobWithNothingDone(botao As String, depoisDaPasta As Boolean)
        Dim pasta As String = Usuario.Pasta("a.txt")
        ' Nothing cancels the first dialog; with depoisDaPasta a folder is chosen first and the
        ' following file dialog is cancelled. No message box may appear.
        Assert.Empty(Clicar(form, botao, If(depoisDaPasta, {pasta, Nothing}, {Nothing})))
        Assert.Equal({"a.txt"}, Nomes(pasta))
    End Sub
End Class
