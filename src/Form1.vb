' Turns folder contents into Excel sheets and renames files from sheets, each button handler
' working alone through Excel automation. Three export handlers list the files of a chosen folder
' (top level or all subfolders), write one row per file under a header in row 1 of the first
' sheet, save the workbook into that same folder and leave Excel open for the user. Two rename
' handlers read a chosen workbook from row 2 down, pairing the current name in column A with a new
' name in column B, both taken relative to a chosen folder. The sheet written by the Renomear
' export has this A/B layout, so filling its column B and passing it back applies the renames.
' Only the rename handlers close Excel and release its COM objects through ReleaseComObject.
Imports System.IO
Imports Microsoft.Office.Interop

Public Class Form1
    Private Sub btnExportarExcel_Click(sender As Object, e As EventArgs) Handles btnExportarExcel.Click
        Dim folderDialog As New FolderBrowserDialog()
        If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim pastaSelecionada As String = folderDialog.SelectedPath
        ' The pattern *.* matches every file, with or without an extension, and rows keep the
        ' order GetFiles returns them in.
        Dim arquivos As String() = Directory.GetFiles(pastaSelecionada, "*.*", SearchOption.TopDirectoryOnly)

        If arquivos.Length = 0 Then
            MessageBox.Show("Nenhum arquivo encontrado na pasta selecionada.")
            Exit Sub
        End If

        ' Each click starts a new Excel instance, which is made visible at the end and stays open;
        ' this method never closes or releases it.
        Dim appExcel As New Excel.Application()
        Dim wb As Excel.Workbook = appExcel.Workbooks.Add()
        Dim ws As Excel.Worksheet = wb.Sheets(1)

        ws.Cells(1, 1).Value = "Nome do Arquivo"
        ws.Cells(1, 2).Value = "Caminho Completo"

        ' Row 1 holds the headers, so data starts at row 2 and i always points at the next empty
        ' row.
        Dim i As Integer = 2
        For Each arquivo In arquivos
            ws.Cells(i, 1).Value = Path.GetFileName(arquivo)
            ws.Cells(i, 2).Value = arquivo
            i += 1
        Next

        ws.Columns.AutoFit()

        ' The list is saved inside the listed folder, so a later export of that folder includes
        ' this file. The earlier list is deleted first, so Excel has no file to ask about replacing.
        Dim nomeArquivoExcel As String = Path.Combine(pastaSelecionada, "LISTA NOMES.xlsx")
        File.Delete(nomeArquivoExcel)
        wb.SaveAs(nomeArquivoExcel)

        appExcel.Visible = True
        MessageBox.Show("Arquivo Excel salvo e aberto: " & nomeArquivoExcel)
    End Sub

    Private Sub btnExportarSubarquivos_Click(sender As Object, e As EventArgs) Handles btnExportarSubarquivos.Click
        Dim folderDialog As New FolderBrowserDialog()
        If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim pastaSelecionada As String = folderDialog.SelectedPath
        ' AllDirectories also returns the files lying directly in the chosen folder, alongside
        ' those in every nested subfolder.
        Dim arquivos As String() = Directory.GetFiles(pastaSelecionada, "*.*", SearchOption.AllDirectories)

        If arquivos.Length = 0 Then
            MessageBox.Show("Nenhum arquivo encontrado nas subpastas.")
            Exit Sub
        End If

        Dim appExcel As New Excel.Application()
        Dim wb As Excel.Workbook = appExcel.Workbooks.Add()
        Dim ws As Excel.Worksheet = wb.Sheets(1)

        ws.Cells(1, 1).Value = "Nome do Arquivo"
        ws.Cells(1, 2).Value = "Caminho Completo"
        ws.Cells(1, 3).Value = "Subpasta Relativa"

        Dim i As Integer = 2
        For Each arquivo In arquivos
            Dim nome As String = Path.GetFileName(arquivo)
            ' For C:\Docs and C:\Docs\A\B\x.pdf this gives "A\B" (A/B where the separator is "/").
            ' Files directly in the chosen folder get an empty string.
            Dim pastaRelativa As String = Path.GetDirectoryName(arquivo).Replace(pastaSelecionada, "").TrimStart(Path.DirectorySeparatorChar)

            ws.Cells(i, 1).Value = nome
            ws.Cells(i, 2).Value = arquivo
            ws.Cells(i, 3).Value = pastaRelativa

            i += 1
        Next

        ws.Columns.AutoFit()

        Dim nomeArquivoExcel As String = Path.Combine(pastaSelecionada, "Nomes Subpastas.xlsx")
        ' File.Delete raises no error when the file is absent, so the first export of a folder
        ' goes through too.
        File.Delete(nomeArquivoExcel)
        wb.SaveAs(nomeArquivoExcel)

        appExcel.Visible = True
        MessageBox.Show("Arquivo Excel salvo e aberto: " & nomeArquivoExcel)
    End Sub

    Private Sub btnRenomearComPlanilha_Click(sender As Object, e As EventArgs) Handles btnRenomearComPlanilha.Click
        Dim folderDialog As New FolderBrowserDialog()
        If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim pastaSelecionada As String = folderDialog.SelectedPath

        Dim fileDialog As New OpenFileDialog()
        fileDialog.Filter = "Planilhas Excel|*.xlsx;*.xlsm;*.xls"
        If fileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim arquivoPlanilha As String = fileDialog.FileName

        Dim app As New Excel.Application()
        Dim wb As Excel.Workbook = app.Workbooks.Open(arquivoPlanilha)
        Dim ws As Excel.Worksheet = wb.Sheets(1)

        Dim i As Integer = 2
        ' Rows are read until the first row whose column A or column B is empty, so a blank in
        ' either column ends the run there and later rows are ignored.
        While ws.Cells(i, 1).Value IsNot Nothing AndAlso ws.Cells(i, 2).Value IsNot Nothing
            ' Text is the cell's displayed text, so a number or date is read in its shown format
            ' rather than its stored value.
            Dim nomeAntigo As String = ws.Cells(i, 1).Text.ToString().Trim()
            Dim nomeNovo As String = ws.Cells(i, 2).Text.ToString().Trim()

            ' Both names are joined to the chosen folder; a name holding a subfolder lands in that
            ' subfolder, and a name that is a full path replaces the folder altogether, as
            ' Path.Combine does.
            Dim caminhoAntigo As String = Path.Combine(pastaSelecionada, nomeAntigo)
            Dim caminhoNovo As String = Path.Combine(pastaSelecionada, nomeNovo)

            Try
                If File.Exists(caminhoAntigo) Then
                    ' File.Move throws if the target exists, so a name clash is reported here and
                    ' the file keeps its old name. A name that changes only in letter case finds the
                    ' file itself where case is ignored, so it is no clash.
                    If Not File.Exists(caminhoNovo) OrElse (nomeNovo <> nomeAntigo AndAlso String.Equals(nomeNovo, nomeAntigo, StringComparison.OrdinalIgnoreCase)) Then
                        File.Move(caminhoAntigo, caminhoNovo)
                    Else
                        ' Example: with A and B both "a.txt" and a.txt present, the target exists
                        ' and the names are equal, so this message is shown and nothing moves.
                        MessageBox.Show("Já existe um arquivo com o nome: " & nomeNovo)
                    End If
                Else
                    MessageBox.Show("Arquivo não encontrado: " & nomeAntigo)
                End If
            Catch ex As Exception
                ' An error on one row is shown and the loop goes on with the next row.
                MessageBox.Show("Erro ao renomear: " & ex.Message)
            End Try

            i += 1
        End While

        ' Fecha o Excel corretamente
        wb.Close(False)
        app.Quit()

        ' Libera objetos COM da memória
        ReleaseComObject(ws)
        ReleaseComObject(wb)
        ' The application is released last, after the sheet and workbook obtained from it.
        ReleaseComObject(app)

        ' This message appears even when some rows failed or were not found; those were reported
        ' one by one above.
        MessageBox.Show("Arquivos renomeados com base na planilha!", "Sucesso", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


    ''' <summary>
    ''' Drops this code's reference to a COM object, then forces a garbage collection and waits for
    ''' finalizers; that happens on every call, in the Finally block, even when the release throws,
    ''' and any exception is swallowed.
    ''' </summary>
    Private Sub ReleaseComObject(obj As Object)
        Try
            If obj IsNot Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                obj = Nothing
            End If
        Catch
            obj = Nothing
        Finally
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
    End Sub


    Private Sub btnGerarPlanilhaRenome_Click(sender As Object, e As EventArgs) Handles btnGerarPlanilhaRenome.Click
        Dim folderDialog As New FolderBrowserDialog()
        If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        Dim pasta As String = folderDialog.SelectedPath
        ' Without a pattern GetFiles lists only top-level files; an earlier Renomear.xlsx is still
        ' listed, since it is deleted only after this call.
        Dim arquivos As String() = Directory.GetFiles(pasta)

        If arquivos.Length = 0 Then
            MessageBox.Show("Nenhum arquivo encontrado.")
            Exit Sub
        End If

        Dim appExcel As New Excel.Application()
        Dim wb As Excel.Workbook = appExcel.Workbooks.Add()
        Dim ws As Excel.Worksheet = wb.Sheets(1)

        ws.Cells(1, 1).Value = "NOME ATUAL"
        ws.Cells(1, 2).Value = "NOVO NOME"

        ' Only column A is filled; column B stays empty for the new names, matching the A/B layout
        ' the rename handlers read from row 2.
        Dim i As Integer = 2
        For Each arquivo In arquivos
            ws.Cells(i, 1).Value = Path.GetFileName(arquivo)
            i += 1
        Next

        ws.Columns.AutoFit()

        Dim nomeArquivoExcel As String = Path.Combine(pasta, "Renomear.xlsx")
        File.Delete(nomeArquivoExcel)
        wb.SaveAs(nomeArquivoExcel)

        appExcel.Visible = True
        MessageBox.Show("Planilha criada: " & nomeArquivoExcel)
    End Sub


    Private Sub btnAplicarRenomeacao_Click(sender As Object, e As EventArgs) Handles btnAplicarRenomeacao.Click
        Dim folderDialog As New FolderBrowserDialog()
        If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim pastaSelecionada As String = folderDialog.SelectedPath

        Dim fileDialog As New OpenFileDialog()
        fileDialog.Filter = "Planilhas Excel|*.xlsx;*.xlsm;*.xls"
        If fileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim arquivoPlanilha As String = fileDialog.FileName

        Dim app As New Excel.Application()
        Dim wb As Excel.Workbook = app.Workbooks.Open(arquivoPlanilha)
        Dim ws As Excel.Worksheet = wb.Sheets(1)

        Dim totalLinhas As Integer = 0
        Dim linha As Integer = 2
        ' This first pass counts rows until column A is empty, with the same stop rule as the loop
        ' below, which raises the bar by one on every path, so it ends exactly at Maximum; names
        ' in rows 2 to 4 with row 5 empty give totalLinhas 3.
        While ws.Cells(linha, 1).Value IsNot Nothing
            totalLinhas += 1
            linha += 1
        End While

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = totalLinhas
        ProgressBar1.Value = 0

        Dim i As Integer = 2
        Dim renomeados As Integer = 0

        ' The form takes no clicks while the loop runs, so DoEvents below starts no other job.
        Me.Enabled = False
        While ws.Cells(i, 1).Value IsNot Nothing
            Dim nomeAntigo As String = ws.Cells(i, 1).Text.ToString().Trim()
            Dim nomeNovo As String = ws.Cells(i, 2).Text.ToString().Trim()

            ToolStripStatusLabel1.Text = $"Processando linha {i - 1}..."

            ' Unlike the other rename handler, a row with an empty new name is skipped and the
            ' loop goes on; only an empty column A ends it.
            If String.IsNullOrEmpty(nomeNovo) Then
                i += 1
                ProgressBar1.Value += 1
                Continue While
            End If

            Dim caminhoAntigo As String = Path.Combine(pastaSelecionada, nomeAntigo)
            Dim caminhoNovo As String = Path.Combine(pastaSelecionada, nomeNovo)

            Try
                If File.Exists(caminhoAntigo) Then
                    If Not File.Exists(caminhoNovo) OrElse (nomeNovo <> nomeAntigo AndAlso String.Equals(nomeNovo, nomeAntigo, StringComparison.OrdinalIgnoreCase)) Then
                        File.Move(caminhoAntigo, caminhoNovo)
                        ' renomeados counts only successful moves and feeds the final status text.
                        renomeados += 1
                    Else
                        MessageBox.Show("Já existe um arquivo com o nome: " & nomeNovo)
                    End If
                Else
                    MessageBox.Show("Arquivo não encontrado: " & nomeAntigo)
                End If
            Catch ex As Exception
                MessageBox.Show("Erro ao renomear '" & nomeAntigo & "': " & ex.Message)
            End Try

            i += 1
            ProgressBar1.Value += 1
            ' DoEvents lets the progress bar and status label repaint while the loop runs.
            Application.DoEvents()
        End While
        Me.Enabled = True

        ToolStripStatusLabel1.Text = $"Renomeação finalizada. Total: {renomeados} arquivo(s)."

        ' Closing with False saves nothing, so the chosen workbook stays as it was on disk.
        wb.Close(False)
        app.Quit()

        ' Libera objetos COM da memória
        ReleaseComObject(ws)
        ReleaseComObject(wb)
        ReleaseComObject(app)

        MessageBox.Show("Renomeação concluída com sucesso!", "Concluído", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub StatusStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub

End Class
