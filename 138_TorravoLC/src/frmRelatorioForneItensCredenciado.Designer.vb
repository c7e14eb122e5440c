<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioForneItensCredenciado
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdFornecedor = New SUControls.SUMask()
        Me.gbFornecedor = New System.Windows.Forms.GroupBox()
        Me.cbSemCredenciamento = New SUControls.SUCheckBox()
        Me.cbDescredenciado = New SUControls.SUCheckBox()
        Me.cbCredenciado = New SUControls.SUCheckBox()
        Me.gbtipo = New System.Windows.Forms.GroupBox()
        Me.obAnalitico = New SUControls.SUOptionButton()
        Me.obSintetico = New SUControls.SUOptionButton()
        Me.gbQuebra = New System.Windows.Forms.GroupBox()
        Me.obItem = New SUControls.SUOptionButton()
        Me.obFornecedor = New SUControls.SUOptionButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbImprimirItens = New SUControls.SUCheckBox()
        Me.pnFiltroProcesso = New System.Windows.Forms.Panel()
        Me.msknrModalidade = New SUControls.SUMask()
        Me.mskcdUnidadeGestora = New SUControls.SUMask()
        Me.gbVigencia = New System.Windows.Forms.GroupBox()
        Me.mskdtInicioVigencia = New SUControls.SUMask()
        Me.mskdtFinalVigencia = New SUControls.SUMask()
        Me.msknrProcesso = New SUControls.SUMask()
        Me.mskdtAnoProcesso = New SUControls.SUMask()
        Me.pnFiltros = New System.Windows.Forms.Panel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFornecedor.SuspendLayout()
        Me.gbtipo.SuspendLayout()
        Me.gbQuebra.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnFiltroProcesso.SuspendLayout()
        CType(Me.msknrModalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbVigencia.SuspendLayout()
        CType(Me.mskdtInicioVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinalVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAnoProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnFiltros.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(509, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'mskcdFornecedor
        '
        Me.mskcdFornecedor.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskcdFornecedor.Caption = "Fornecedor:"
        Me.mskcdFornecedor.ConsiderNullAsZero = False
        Me.mskcdFornecedor.DataType = SUControls.SUMaskDataType.vbLowerCase
        Me.mskcdFornecedor.DescriptionLength = 24
        Me.mskcdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFornecedor.HelpButton = True
        Me.mskcdFornecedor.HelpContextID = 4
        Me.mskcdFornecedor.KeyPreview = True
        Me.mskcdFornecedor.Location = New System.Drawing.Point(51, 2)
        Me.mskcdFornecedor.Mask = "#####"
        Me.mskcdFornecedor.Name = "mskcdFornecedor"
        Me.mskcdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.mskcdFornecedor.Size = New System.Drawing.Size(401, 20)
        Me.mskcdFornecedor.TabIndex = 1
        '
        'gbFornecedor
        '
        Me.gbFornecedor.Controls.Add(Me.cbSemCredenciamento)
        Me.gbFornecedor.Controls.Add(Me.cbDescredenciado)
        Me.gbFornecedor.Controls.Add(Me.cbCredenciado)
        Me.gbFornecedor.Location = New System.Drawing.Point(12, 29)
        Me.gbFornecedor.Name = "gbFornecedor"
        Me.gbFornecedor.Size = New System.Drawing.Size(460, 68)
        Me.gbFornecedor.TabIndex = 2
        Me.gbFornecedor.TabStop = False
        Me.gbFornecedor.Text = "Apresentar Fornecedor ou Lote/Item"
        '
        'cbSemCredenciamento
        '
        Me.cbSemCredenciamento.Location = New System.Drawing.Point(218, 28)
        Me.cbSemCredenciamento.Name = "cbSemCredenciamento"
        Me.cbSemCredenciamento.Size = New System.Drawing.Size(236, 24)
        Me.cbSemCredenciamento.TabIndex = 2
        Me.cbSemCredenciamento.Text = "Sem registro de credenciamento"
        Me.cbSemCredenciamento.UseVisualStyleBackColor = True
        '
        'cbDescredenciado
        '
        Me.cbDescredenciado.Checked = True
        Me.cbDescredenciado.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDescredenciado.Location = New System.Drawing.Point(107, 28)
        Me.cbDescredenciado.Name = "cbDescredenciado"
        Me.cbDescredenciado.Size = New System.Drawing.Size(104, 24)
        Me.cbDescredenciado.TabIndex = 1
        Me.cbDescredenciado.Text = "Descredenciado"
        Me.cbDescredenciado.UseVisualStyleBackColor = True
        '
        'cbCredenciado
        '
        Me.cbCredenciado.Checked = True
        Me.cbCredenciado.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCredenciado.Location = New System.Drawing.Point(16, 28)
        Me.cbCredenciado.Name = "cbCredenciado"
        Me.cbCredenciado.Size = New System.Drawing.Size(104, 24)
        Me.cbCredenciado.TabIndex = 0
        Me.cbCredenciado.Text = "Credenciado"
        Me.cbCredenciado.UseVisualStyleBackColor = True
        '
        'gbtipo
        '
        Me.gbtipo.Controls.Add(Me.obAnalitico)
        Me.gbtipo.Controls.Add(Me.obSintetico)
        Me.gbtipo.Location = New System.Drawing.Point(12, 168)
        Me.gbtipo.Name = "gbtipo"
        Me.gbtipo.Size = New System.Drawing.Size(211, 55)
        Me.gbtipo.TabIndex = 4
        Me.gbtipo.TabStop = False
        Me.gbtipo.Text = "Detalhes do Relatório"
        '
        'obAnalitico
        '
        Me.obAnalitico.Location = New System.Drawing.Point(127, 19)
        Me.obAnalitico.Name = "obAnalitico"
        Me.obAnalitico.Size = New System.Drawing.Size(72, 24)
        Me.obAnalitico.TabIndex = 1
        Me.obAnalitico.Text = "Analítico"
        Me.obAnalitico.UseVisualStyleBackColor = True
        '
        'obSintetico
        '
        Me.obSintetico.Checked = True
        Me.obSintetico.Location = New System.Drawing.Point(37, 19)
        Me.obSintetico.Name = "obSintetico"
        Me.obSintetico.Size = New System.Drawing.Size(71, 24)
        Me.obSintetico.TabIndex = 0
        Me.obSintetico.TabStop = True
        Me.obSintetico.Text = "Sintético"
        Me.obSintetico.UseVisualStyleBackColor = True
        '
        'gbQuebra
        '
        Me.gbQuebra.Controls.Add(Me.obItem)
        Me.gbQuebra.Controls.Add(Me.obFornecedor)
        Me.gbQuebra.Location = New System.Drawing.Point(232, 168)
        Me.gbQuebra.Name = "gbQuebra"
        Me.gbQuebra.Size = New System.Drawing.Size(240, 55)
        Me.gbQuebra.TabIndex = 5
        Me.gbQuebra.TabStop = False
        Me.gbQuebra.Text = "Agrupamento"
        '
        'obItem
        '
        Me.obItem.Location = New System.Drawing.Point(126, 19)
        Me.obItem.Name = "obItem"
        Me.obItem.Size = New System.Drawing.Size(92, 24)
        Me.obItem.TabIndex = 1
        Me.obItem.Text = "Lote/Item"
        Me.obItem.UseVisualStyleBackColor = True
        '
        'obFornecedor
        '
        Me.obFornecedor.Checked = True
        Me.obFornecedor.Location = New System.Drawing.Point(25, 19)
        Me.obFornecedor.Name = "obFornecedor"
        Me.obFornecedor.Size = New System.Drawing.Size(95, 24)
        Me.obFornecedor.TabIndex = 0
        Me.obFornecedor.TabStop = True
        Me.obFornecedor.Text = "Fornecedor"
        Me.obFornecedor.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbImprimirItens)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 59)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Itens"
        '
        'cbImprimirItens
        '
        Me.cbImprimirItens.Checked = True
        Me.cbImprimirItens.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbImprimirItens.Location = New System.Drawing.Point(16, 19)
        Me.cbImprimirItens.Name = "cbImprimirItens"
        Me.cbImprimirItens.Size = New System.Drawing.Size(322, 24)
        Me.cbImprimirItens.TabIndex = 0
        Me.cbImprimirItens.Text = "Apresentar Lote/Item do Fornecedor"
        Me.cbImprimirItens.UseVisualStyleBackColor = True
        '
        'pnFiltroProcesso
        '
        Me.pnFiltroProcesso.Controls.Add(Me.msknrModalidade)
        Me.pnFiltroProcesso.Controls.Add(Me.mskcdUnidadeGestora)
        Me.pnFiltroProcesso.Controls.Add(Me.gbVigencia)
        Me.pnFiltroProcesso.Controls.Add(Me.msknrProcesso)
        Me.pnFiltroProcesso.Controls.Add(Me.mskdtAnoProcesso)
        Me.pnFiltroProcesso.Location = New System.Drawing.Point(12, 33)
        Me.pnFiltroProcesso.Name = "pnFiltroProcesso"
        Me.pnFiltroProcesso.Size = New System.Drawing.Size(494, 158)
        Me.pnFiltroProcesso.TabIndex = 0
        '
        'msknrModalidade
        '
        Me.msknrModalidade.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.msknrModalidade.Caption = "Número da Modalidade:"
        Me.msknrModalidade.ConsiderNullAsZero = False
        Me.msknrModalidade.DataType = SUControls.SUMaskDataType.vbLowerCase
        Me.msknrModalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrModalidade.HelpButton = True
        Me.msknrModalidade.HelpContextID = 4
        Me.msknrModalidade.KeyPreview = True
        Me.msknrModalidade.Location = New System.Drawing.Point(201, 58)
        Me.msknrModalidade.Mask = "#######"
        Me.msknrModalidade.Name = "msknrModalidade"
        Me.msknrModalidade.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.msknrModalidade.Size = New System.Drawing.Size(198, 20)
        Me.msknrModalidade.TabIndex = 3
        '
        'mskcdUnidadeGestora
        '
        Me.mskcdUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskcdUnidadeGestora.ConsiderNullAsZero = False
        Me.mskcdUnidadeGestora.DataType = SUControls.SUMaskDataType.vbLowerCase
        Me.mskcdUnidadeGestora.DescriptionLength = 27
        Me.mskcdUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeGestora.HelpButton = True
        Me.mskcdUnidadeGestora.KeyPreview = True
        Me.mskcdUnidadeGestora.Location = New System.Drawing.Point(28, 32)
        Me.mskcdUnidadeGestora.Mask = "0000"
        Me.mskcdUnidadeGestora.Name = "mskcdUnidadeGestora"
        Me.mskcdUnidadeGestora.Size = New System.Drawing.Size(454, 20)
        Me.mskcdUnidadeGestora.TabIndex = 1
        '
        'gbVigencia
        '
        Me.gbVigencia.Controls.Add(Me.mskdtInicioVigencia)
        Me.gbVigencia.Controls.Add(Me.mskdtFinalVigencia)
        Me.gbVigencia.Location = New System.Drawing.Point(12, 84)
        Me.gbVigencia.Name = "gbVigencia"
        Me.gbVigencia.Size = New System.Drawing.Size(460, 68)
        Me.gbVigencia.TabIndex = 4
        Me.gbVigencia.TabStop = False
        Me.gbVigencia.Text = "Chamamento Público/Credenciamento vigente entre: "
        '
        'mskdtInicioVigencia
        '
        Me.mskdtInicioVigencia.Caption = "Data Inicial:"
        Me.mskdtInicioVigencia.ConsiderNullAsZero = False
        Me.mskdtInicioVigencia.DataType = SUControls.SUMaskDataType.vbDate
        Me.mskdtInicioVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigencia.HelpContextID = 2
        Me.mskdtInicioVigencia.KeyPreview = True
        Me.mskdtInicioVigencia.Location = New System.Drawing.Point(44, 31)
        Me.mskdtInicioVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtInicioVigencia.Name = "mskdtInicioVigencia"
        Me.mskdtInicioVigencia.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.mskdtInicioVigencia.Size = New System.Drawing.Size(136, 20)
        Me.mskdtInicioVigencia.TabIndex = 0
        '
        'mskdtFinalVigencia
        '
        Me.mskdtFinalVigencia.Caption = "Data Final:"
        Me.mskdtFinalVigencia.ConsiderNullAsZero = False
        Me.mskdtFinalVigencia.DataType = SUControls.SUMaskDataType.vbDate
        Me.mskdtFinalVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinalVigencia.HelpContextID = 3
        Me.mskdtFinalVigencia.KeyPreview = True
        Me.mskdtFinalVigencia.Location = New System.Drawing.Point(253, 31)
        Me.mskdtFinalVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtFinalVigencia.Name = "mskdtFinalVigencia"
        Me.mskdtFinalVigencia.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.mskdtFinalVigencia.Size = New System.Drawing.Size(132, 20)
        Me.mskdtFinalVigencia.TabIndex = 1
        '
        'msknrProcesso
        '
        Me.msknrProcesso.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.msknrProcesso.Caption = "Número do Processo:"
        Me.msknrProcesso.ConsiderNullAsZero = False
        Me.msknrProcesso.DataType = SUControls.SUMaskDataType.vbLowerCase
        Me.msknrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrProcesso.HelpButton = True
        Me.msknrProcesso.HelpContextID = 3
        Me.msknrProcesso.KeyPreview = True
        Me.msknrProcesso.Location = New System.Drawing.Point(8, 58)
        Me.msknrProcesso.Mask = "#######"
        Me.msknrProcesso.Name = "msknrProcesso"
        Me.msknrProcesso.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.msknrProcesso.Size = New System.Drawing.Size(186, 20)
        Me.msknrProcesso.TabIndex = 2
        '
        'mskdtAnoProcesso
        '
        Me.mskdtAnoProcesso.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskdtAnoProcesso.Caption = "Ano do Processo:"
        Me.mskdtAnoProcesso.ConsiderNullAsZero = False
        Me.mskdtAnoProcesso.DataType = SUControls.SUMaskDataType.vbDate
        Me.mskdtAnoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAnoProcesso.HelpContextID = 2
        Me.mskdtAnoProcesso.KeyPreview = True
        Me.mskdtAnoProcesso.Location = New System.Drawing.Point(27, 6)
        Me.mskdtAnoProcesso.Mask = "YYYY"
        Me.mskdtAnoProcesso.Name = "mskdtAnoProcesso"
        Me.mskdtAnoProcesso.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.mskdtAnoProcesso.Size = New System.Drawing.Size(127, 20)
        Me.mskdtAnoProcesso.TabIndex = 0
        '
        'pnFiltros
        '
        Me.pnFiltros.Controls.Add(Me.mskcdFornecedor)
        Me.pnFiltros.Controls.Add(Me.gbFornecedor)
        Me.pnFiltros.Controls.Add(Me.gbQuebra)
        Me.pnFiltros.Controls.Add(Me.GroupBox1)
        Me.pnFiltros.Controls.Add(Me.gbtipo)
        Me.pnFiltros.Location = New System.Drawing.Point(12, 197)
        Me.pnFiltros.Name = "pnFiltros"
        Me.pnFiltros.Size = New System.Drawing.Size(494, 232)
        Me.pnFiltros.TabIndex = 7
        '
        'frmRelatorioForneItensCredenciado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(509, 451)
        Me.Controls.Add(Me.pnFiltros)
        Me.Controls.Add(Me.pnFiltroProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 990626000
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelatorioForneItensCredenciado"
        Me.Text = "Fornecedores e Itens Credenciados"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFornecedor.ResumeLayout(False)
        Me.gbtipo.ResumeLayout(False)
        Me.gbQuebra.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnFiltroProcesso.ResumeLayout(False)
        CType(Me.msknrModalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbVigencia.ResumeLayout(False)
        CType(Me.mskdtInicioVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinalVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAnoProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnFiltros.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdFornecedor As SUControls.SUMask
    Friend WithEvents gbFornecedor As System.Windows.Forms.GroupBox
    Friend WithEvents cbSemCredenciamento As SUControls.SUCheckBox
    Friend WithEvents cbDescredenciado As SUControls.SUCheckBox
    Friend WithEvents cbCredenciado As SUControls.SUCheckBox
    Friend WithEvents gbtipo As System.Windows.Forms.GroupBox
    Friend WithEvents obAnalitico As SUControls.SUOptionButton
    Friend WithEvents obSintetico As SUControls.SUOptionButton
    Friend WithEvents gbQuebra As System.Windows.Forms.GroupBox
    Friend WithEvents obItem As SUControls.SUOptionButton
    Friend WithEvents obFornecedor As SUControls.SUOptionButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbImprimirItens As SUControls.SUCheckBox
    Friend WithEvents pnFiltroProcesso As System.Windows.Forms.Panel
    Public WithEvents msknrModalidade As SUControls.SUMask
    Public WithEvents mskcdUnidadeGestora As SUControls.SUMask
    Friend WithEvents gbVigencia As System.Windows.Forms.GroupBox
    Public WithEvents mskdtInicioVigencia As SUControls.SUMask
    Public WithEvents mskdtFinalVigencia As SUControls.SUMask
    Public WithEvents msknrProcesso As SUControls.SUMask
    Public WithEvents mskdtAnoProcesso As SUControls.SUMask
    Friend WithEvents pnFiltros As System.Windows.Forms.Panel

End Class
