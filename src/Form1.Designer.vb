<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnExportarExcel = New System.Windows.Forms.Button()
        Me.btnExportarSubarquivos = New System.Windows.Forms.Button()
        Me.btnRenomearComPlanilha = New System.Windows.Forms.Button()
        Me.btnGerarPlanilhaRenome = New System.Windows.Forms.Button()
        Me.btnAplicarRenomeacao = New System.Windows.Forms.Button()
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExportarExcel
        '
        Me.btnExportarExcel.Location = New System.Drawing.Point(12, 30)
        Me.btnExportarExcel.Name = "btnExportarExcel"
        Me.btnExportarExcel.Size = New System.Drawing.Size(450, 49)
        Me.btnExportarExcel.TabIndex = 0
        Me.btnExportarExcel.Text = "Exportar arquivos da pasta principal"
        Me.btnExportarExcel.UseVisualStyleBackColor = True
        '
        'btnExportarSubarquivos
        '
        Me.btnExportarSubarquivos.Location = New System.Drawing.Point(9, 85)
        Me.btnExportarSubarquivos.Name = "btnExportarSubarquivos"
        Me.btnExportarSubarquivos.Size = New System.Drawing.Size(453, 49)
        Me.btnExportarSubarquivos.TabIndex = 1
        Me.btnExportarSubarquivos.Text = "Exportar todos os arquivos de subpastas (recursivo)"
        Me.btnExportarSubarquivos.UseVisualStyleBackColor = True
        '
        'btnRenomearComPlanilha
        '
        Me.btnRenomearComPlanilha.Location = New System.Drawing.Point(9, 140)
        Me.btnRenomearComPlanilha.Name = "btnRenomearComPlanilha"
        Me.btnRenomearComPlanilha.Size = New System.Drawing.Size(453, 49)
        Me.btnRenomearComPlanilha.TabIndex = 2
        Me.btnRenomearComPlanilha.Text = "Renomear arquivos com base em planilha Excel"
        Me.btnRenomearComPlanilha.UseVisualStyleBackColor = True
        '
        'btnGerarPlanilhaRenome
        '
        Me.btnGerarPlanilhaRenome.Location = New System.Drawing.Point(9, 195)
        Me.btnGerarPlanilhaRenome.Name = "btnGerarPlanilhaRenome"
        Me.btnGerarPlanilhaRenome.Size = New System.Drawing.Size(453, 49)
        Me.btnGerarPlanilhaRenome.TabIndex = 3
        Me.btnGerarPlanilhaRenome.Text = "Gerar planilha para renomear arquivos"
        Me.btnGerarPlanilhaRenome.UseVisualStyleBackColor = True
        '
        'btnAplicarRenomeacao
        '
        Me.btnAplicarRenomeacao.Location = New System.Drawing.Point(12, 250)
        Me.btnAplicarRenomeacao.Name = "btnAplicarRenomeacao"
        Me.btnAplicarRenomeacao.Size = New System.Drawing.Size(450, 49)
        Me.btnAplicarRenomeacao.TabIndex = 4
        Me.btnAplicarRenomeacao.Text = "Aplicar renomeações da planilha preenchida"
        Me.btnAplicarRenomeacao.UseVisualStyleBackColor = True
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.Size = New System.Drawing.Size(118, 74)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.Padding = New System.Windows.Forms.Padding(0, 0, 25, 0)
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 357)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(475, 21)
        Me.ProgressBar1.TabIndex = 5
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 331)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(475, 26)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(153, 20)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(475, 378)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnAplicarRenomeacao)
        Me.Controls.Add(Me.btnGerarPlanilhaRenome)
        Me.Controls.Add(Me.btnRenomearComPlanilha)
        Me.Controls.Add(Me.btnExportarSubarquivos)
        Me.Controls.Add(Me.btnExportarExcel)
        Me.Name = "Form1"
        Me.Text = " "
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnExportarExcel As Button
    Friend WithEvents btnExportarSubarquivos As Button
    Friend WithEvents btnRenomearComPlanilha As Button
    Friend WithEvents btnGerarPlanilhaRenome As Button
    Friend WithEvents btnAplicarRenomeacao As Button
    Friend WithEvents BottomToolStripPanel As ToolStripPanel
    Friend WithEvents TopToolStripPanel As ToolStripPanel
    Friend WithEvents RightToolStripPanel As ToolStripPanel
    Friend WithEvents ContentPanel As ToolStripContentPanel
    Friend WithEvents LeftToolStripPanel As ToolStripPanel
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
End Class
