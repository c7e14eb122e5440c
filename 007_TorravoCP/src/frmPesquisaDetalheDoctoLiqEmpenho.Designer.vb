Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPesquisaDetalheDoctoLiqEmpenho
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.tabInfoDocto = New SUControls.SUTab()
        Me.tabInfoDocto_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Label4 = New SUControls.SULabel()
        Me.lblDoctoTipo = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblDoctoNumero = New SUControls.SULabel()
        Me.lblLabelDoctoSerie = New SUControls.SULabel()
        Me.lblDoctoSerie = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.lblDoctoChaveNFe = New SUControls.SULabel()
        Me.lblDoctoDsSerie = New SUControls.SULabel()
        Me.lblLabelDoctoDsSerie = New SUControls.SULabel()
        Me.lblDoctoQtdCombustivelIADF = New SUControls.SULabel()
        Me.lblLabelDoctoQtdCombustivelAIDF = New SUControls.SULabel()
        Me.lblDoctoQtdPneus = New SUControls.SULabel()
        Me.lblLabelDoctoQtdPneus = New SUControls.SULabel()
        Me.lblDoctoObjeto = New SUControls.SULabel()
        Me.lblLabelDoctoObjeto = New SUControls.SULabel()
        Me.lblDoctoEmissao = New SUControls.SULabel()
        Me.lblLabelDoctoEmissao = New SUControls.SULabel()
        Me.lblDoctoVencimento = New SUControls.SULabel()
        Me.lblLabelDoctoVencimento = New SUControls.SULabel()
        Me.lblDoctoResponsavel = New SUControls.SULabel()
        Me.lblLabelDoctoResponsavel = New SUControls.SULabel()
        Me.tabInfoDocto_TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblTipoEmpenho = New SUControls.SULabel()
        Me.lblNrEmpenho = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.lblDotacao = New SUControls.SULabel()
        Me.lblOrgao = New SUControls.SULabel()
        Me.lblUnidade = New SUControls.SULabel()
        Me.lblDsOrgao = New SUControls.SULabel()
        Me.lblDsUnidade = New SUControls.SULabel()
        Me.lblDsDotacao = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblSubEmpenho = New SUControls.SULabel()
        Me.tabInfoDocto_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgPagamentos = New SUControls.SUGrid()
        Me.fraTotalizador = New SUControls.SUFrame()
        Me.Label9 = New SUControls.SULabel()
        Me.lblVlrDocumento = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblVlAComprovar = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblVlRetido = New SUControls.SULabel()
        Me.lblVlAPagar = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lblVlComprovado = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.lblVlLiquidado = New SUControls.SULabel()
        Me.lblLiquidado = New SUControls.SULabel()
        Me.lblVlPago = New SUControls.SULabel()
        Me.Label17 = New SUControls.SULabel()
        CType(Me.tabInfoDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabInfoDocto.SuspendLayout()
        Me.tabInfoDocto_TabPage0.SuspendLayout()
        Me.tabInfoDocto_TabPage1.SuspendLayout()
        Me.tabInfoDocto_TabPage2.SuspendLayout()
        CType(Me.trgPagamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotalizador.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfoDocto
        '
        Me.tabInfoDocto.Controls.Add(Me.tabInfoDocto_TabPage0)
        Me.tabInfoDocto.Controls.Add(Me.tabInfoDocto_TabPage1)
        Me.tabInfoDocto.Controls.Add(Me.tabInfoDocto_TabPage2)
        Me.tabInfoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabInfoDocto.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabInfoDocto.Location = New System.Drawing.Point(208, 6)
        Me.tabInfoDocto.Multiline = True
        Me.tabInfoDocto.Name = "tabInfoDocto"
        Me.tabInfoDocto.SelectedIndex = 0
        Me.tabInfoDocto.ShowToolTips = True
        Me.tabInfoDocto.Size = New System.Drawing.Size(619, 165)
        Me.tabInfoDocto.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabInfoDocto.Tab = 0
        Me.tabInfoDocto.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabInfoDocto.TabIndex = 13
        Me.tabInfoDocto.TabMaxWidth = CType(0, Single)
        '
        'tabInfoDocto_TabPage0
        '
        Me.tabInfoDocto_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.Label4)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoTipo)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.Label5)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoNumero)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoSerie)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoSerie)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.Label7)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoChaveNFe)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoDsSerie)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoDsSerie)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoQtdCombustivelIADF)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoQtdCombustivelAIDF)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoQtdPneus)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoQtdPneus)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoObjeto)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoObjeto)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoEmissao)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoEmissao)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoVencimento)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoVencimento)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblDoctoResponsavel)
        Me.tabInfoDocto_TabPage0.Controls.Add(Me.lblLabelDoctoResponsavel)
        Me.tabInfoDocto_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabInfoDocto_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabInfoDocto_TabPage0.Name = "tabInfoDocto_TabPage0"
        Me.tabInfoDocto_TabPage0.Size = New System.Drawing.Size(611, 139)
        Me.tabInfoDocto_TabPage0.TabIndex = 0
        Me.tabInfoDocto_TabPage0.Text = "Documento de Liquidação"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(141, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Tipo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoTipo
        '
        Me.lblDoctoTipo.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoTipo.Location = New System.Drawing.Point(213, 13)
        Me.lblDoctoTipo.Name = "lblDoctoTipo"
        Me.lblDoctoTipo.Size = New System.Drawing.Size(397, 13)
        Me.lblDoctoTipo.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(141, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Nº.:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoNumero
        '
        Me.lblDoctoNumero.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoNumero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoNumero.Location = New System.Drawing.Point(213, 29)
        Me.lblDoctoNumero.Name = "lblDoctoNumero"
        Me.lblDoctoNumero.Size = New System.Drawing.Size(397, 13)
        Me.lblDoctoNumero.TabIndex = 29
        '
        'lblLabelDoctoSerie
        '
        Me.lblLabelDoctoSerie.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoSerie.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoSerie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoSerie.Location = New System.Drawing.Point(165, 45)
        Me.lblLabelDoctoSerie.Name = "lblLabelDoctoSerie"
        Me.lblLabelDoctoSerie.Size = New System.Drawing.Size(41, 13)
        Me.lblLabelDoctoSerie.TabIndex = 30
        Me.lblLabelDoctoSerie.Text = "Série:"
        Me.lblLabelDoctoSerie.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoSerie
        '
        Me.lblDoctoSerie.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoSerie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoSerie.Location = New System.Drawing.Point(213, 45)
        Me.lblDoctoSerie.Name = "lblDoctoSerie"
        Me.lblDoctoSerie.Size = New System.Drawing.Size(93, 13)
        Me.lblDoctoSerie.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(1, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(209, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Chave de Acesso / Código de Verificação:"
        '
        'lblDoctoChaveNFe
        '
        Me.lblDoctoChaveNFe.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoChaveNFe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoChaveNFe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoChaveNFe.Location = New System.Drawing.Point(213, 61)
        Me.lblDoctoChaveNFe.Name = "lblDoctoChaveNFe"
        Me.lblDoctoChaveNFe.Size = New System.Drawing.Size(397, 13)
        Me.lblDoctoChaveNFe.TabIndex = 33
        '
        'lblDoctoDsSerie
        '
        Me.lblDoctoDsSerie.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoDsSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoDsSerie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoDsSerie.Location = New System.Drawing.Point(381, 45)
        Me.lblDoctoDsSerie.Name = "lblDoctoDsSerie"
        Me.lblDoctoDsSerie.Size = New System.Drawing.Size(229, 13)
        Me.lblDoctoDsSerie.TabIndex = 34
        '
        'lblLabelDoctoDsSerie
        '
        Me.lblLabelDoctoDsSerie.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoDsSerie.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoDsSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoDsSerie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoDsSerie.Location = New System.Drawing.Point(319, 45)
        Me.lblLabelDoctoDsSerie.Name = "lblLabelDoctoDsSerie"
        Me.lblLabelDoctoDsSerie.Size = New System.Drawing.Size(58, 13)
        Me.lblLabelDoctoDsSerie.TabIndex = 35
        Me.lblLabelDoctoDsSerie.Text = "Descrição:"
        Me.lblLabelDoctoDsSerie.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoQtdCombustivelIADF
        '
        Me.lblDoctoQtdCombustivelIADF.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoQtdCombustivelIADF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoQtdCombustivelIADF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoQtdCombustivelIADF.Location = New System.Drawing.Point(213, 77)
        Me.lblDoctoQtdCombustivelIADF.Name = "lblDoctoQtdCombustivelIADF"
        Me.lblDoctoQtdCombustivelIADF.Size = New System.Drawing.Size(93, 13)
        Me.lblDoctoQtdCombustivelIADF.TabIndex = 36
        '
        'lblLabelDoctoQtdCombustivelAIDF
        '
        Me.lblLabelDoctoQtdCombustivelAIDF.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoQtdCombustivelAIDF.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoQtdCombustivelAIDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoQtdCombustivelAIDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoQtdCombustivelAIDF.Location = New System.Drawing.Point(109, 78)
        Me.lblLabelDoctoQtdCombustivelAIDF.Name = "lblLabelDoctoQtdCombustivelAIDF"
        Me.lblLabelDoctoQtdCombustivelAIDF.Size = New System.Drawing.Size(97, 13)
        Me.lblLabelDoctoQtdCombustivelAIDF.TabIndex = 37
        Me.lblLabelDoctoQtdCombustivelAIDF.Text = "Combustível:"
        Me.lblLabelDoctoQtdCombustivelAIDF.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoQtdPneus
        '
        Me.lblDoctoQtdPneus.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoQtdPneus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoQtdPneus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoQtdPneus.Location = New System.Drawing.Point(213, 93)
        Me.lblDoctoQtdPneus.Name = "lblDoctoQtdPneus"
        Me.lblDoctoQtdPneus.Size = New System.Drawing.Size(93, 13)
        Me.lblDoctoQtdPneus.TabIndex = 38
        '
        'lblLabelDoctoQtdPneus
        '
        Me.lblLabelDoctoQtdPneus.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoQtdPneus.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoQtdPneus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoQtdPneus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoQtdPneus.Location = New System.Drawing.Point(141, 94)
        Me.lblLabelDoctoQtdPneus.Name = "lblLabelDoctoQtdPneus"
        Me.lblLabelDoctoQtdPneus.Size = New System.Drawing.Size(65, 13)
        Me.lblLabelDoctoQtdPneus.TabIndex = 39
        Me.lblLabelDoctoQtdPneus.Text = "Qtd. Pneus:"
        Me.lblLabelDoctoQtdPneus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoObjeto
        '
        Me.lblDoctoObjeto.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoObjeto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoObjeto.Location = New System.Drawing.Point(381, 93)
        Me.lblDoctoObjeto.Name = "lblDoctoObjeto"
        Me.lblDoctoObjeto.Size = New System.Drawing.Size(229, 13)
        Me.lblDoctoObjeto.TabIndex = 40
        '
        'lblLabelDoctoObjeto
        '
        Me.lblLabelDoctoObjeto.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoObjeto.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoObjeto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoObjeto.Location = New System.Drawing.Point(338, 93)
        Me.lblLabelDoctoObjeto.Name = "lblLabelDoctoObjeto"
        Me.lblLabelDoctoObjeto.Size = New System.Drawing.Size(41, 13)
        Me.lblLabelDoctoObjeto.TabIndex = 41
        Me.lblLabelDoctoObjeto.Text = "Objeto:"
        Me.lblLabelDoctoObjeto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoEmissao
        '
        Me.lblDoctoEmissao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoEmissao.Location = New System.Drawing.Point(213, 109)
        Me.lblDoctoEmissao.Name = "lblDoctoEmissao"
        Me.lblDoctoEmissao.Size = New System.Drawing.Size(93, 13)
        Me.lblDoctoEmissao.TabIndex = 42
        '
        'lblLabelDoctoEmissao
        '
        Me.lblLabelDoctoEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoEmissao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoEmissao.Location = New System.Drawing.Point(141, 110)
        Me.lblLabelDoctoEmissao.Name = "lblLabelDoctoEmissao"
        Me.lblLabelDoctoEmissao.Size = New System.Drawing.Size(65, 13)
        Me.lblLabelDoctoEmissao.TabIndex = 43
        Me.lblLabelDoctoEmissao.Text = "Emissão:"
        Me.lblLabelDoctoEmissao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoVencimento
        '
        Me.lblDoctoVencimento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoVencimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoVencimento.Location = New System.Drawing.Point(381, 109)
        Me.lblDoctoVencimento.Name = "lblDoctoVencimento"
        Me.lblDoctoVencimento.Size = New System.Drawing.Size(93, 13)
        Me.lblDoctoVencimento.TabIndex = 44
        '
        'lblLabelDoctoVencimento
        '
        Me.lblLabelDoctoVencimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoVencimento.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoVencimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoVencimento.Location = New System.Drawing.Point(311, 109)
        Me.lblLabelDoctoVencimento.Name = "lblLabelDoctoVencimento"
        Me.lblLabelDoctoVencimento.Size = New System.Drawing.Size(67, 13)
        Me.lblLabelDoctoVencimento.TabIndex = 45
        Me.lblLabelDoctoVencimento.Text = "Vencimento:"
        Me.lblLabelDoctoVencimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDoctoResponsavel
        '
        Me.lblDoctoResponsavel.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDoctoResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctoResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoctoResponsavel.Location = New System.Drawing.Point(213, 144)
        Me.lblDoctoResponsavel.Name = "lblDoctoResponsavel"
        Me.lblDoctoResponsavel.Size = New System.Drawing.Size(397, 13)
        Me.lblDoctoResponsavel.TabIndex = 46
        Me.lblDoctoResponsavel.Visible = False
        '
        'lblLabelDoctoResponsavel
        '
        Me.lblLabelDoctoResponsavel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabelDoctoResponsavel.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLabelDoctoResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelDoctoResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabelDoctoResponsavel.Location = New System.Drawing.Point(141, 144)
        Me.lblLabelDoctoResponsavel.Name = "lblLabelDoctoResponsavel"
        Me.lblLabelDoctoResponsavel.Size = New System.Drawing.Size(65, 13)
        Me.lblLabelDoctoResponsavel.TabIndex = 47
        Me.lblLabelDoctoResponsavel.Text = "Responsável:"
        Me.lblLabelDoctoResponsavel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblLabelDoctoResponsavel.Visible = False
        '
        'tabInfoDocto_TabPage1
        '
        Me.tabInfoDocto_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblTipoEmpenho)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblNrEmpenho)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.Label6)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblDotacao)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblOrgao)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblUnidade)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblDsOrgao)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblDsUnidade)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblDsDotacao)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.Label1)
        Me.tabInfoDocto_TabPage1.Controls.Add(Me.lblSubEmpenho)
        Me.tabInfoDocto_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabInfoDocto_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabInfoDocto_TabPage1.Name = "tabInfoDocto_TabPage1"
        Me.tabInfoDocto_TabPage1.Size = New System.Drawing.Size(611, 139)
        Me.tabInfoDocto_TabPage1.TabIndex = 1
        Me.tabInfoDocto_TabPage1.Text = "Empenho"
        '
        'lblTipoEmpenho
        '
        Me.lblTipoEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoEmpenho.Location = New System.Drawing.Point(212, 12)
        Me.lblTipoEmpenho.Name = "lblTipoEmpenho"
        Me.lblTipoEmpenho.Size = New System.Drawing.Size(225, 13)
        Me.lblTipoEmpenho.TabIndex = 15
        '
        'lblNrEmpenho
        '
        Me.lblNrEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNrEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNrEmpenho.Location = New System.Drawing.Point(62, 12)
        Me.lblNrEmpenho.Name = "lblNrEmpenho"
        Me.lblNrEmpenho.Size = New System.Drawing.Size(74, 13)
        Me.lblNrEmpenho.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(-7, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Empenho:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDotacao
        '
        Me.lblDotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDotacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDotacao.Location = New System.Drawing.Point(1, 60)
        Me.lblDotacao.Name = "lblDotacao"
        Me.lblDotacao.Size = New System.Drawing.Size(57, 13)
        Me.lblDotacao.TabIndex = 18
        Me.lblDotacao.Text = "Dotação:"
        Me.lblDotacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOrgao
        '
        Me.lblOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrgao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrgao.Location = New System.Drawing.Point(5, 28)
        Me.lblOrgao.Name = "lblOrgao"
        Me.lblOrgao.Size = New System.Drawing.Size(53, 13)
        Me.lblOrgao.TabIndex = 19
        Me.lblOrgao.Text = "Órgão:"
        Me.lblOrgao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidade
        '
        Me.lblUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidade.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidade.Location = New System.Drawing.Point(7, 44)
        Me.lblUnidade.Name = "lblUnidade"
        Me.lblUnidade.Size = New System.Drawing.Size(51, 13)
        Me.lblUnidade.TabIndex = 20
        Me.lblUnidade.Text = "Unidade:"
        Me.lblUnidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(62, 28)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(375, 13)
        Me.lblDsOrgao.TabIndex = 21
        '
        'lblDsUnidade
        '
        Me.lblDsUnidade.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsUnidade.Location = New System.Drawing.Point(62, 44)
        Me.lblDsUnidade.Name = "lblDsUnidade"
        Me.lblDsUnidade.Size = New System.Drawing.Size(375, 13)
        Me.lblDsUnidade.TabIndex = 22
        '
        'lblDsDotacao
        '
        Me.lblDsDotacao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsDotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsDotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsDotacao.Location = New System.Drawing.Point(62, 60)
        Me.lblDsDotacao.Name = "lblDsDotacao"
        Me.lblDsDotacao.Size = New System.Drawing.Size(375, 29)
        Me.lblDsDotacao.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(145, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Sub:"
        '
        'lblSubEmpenho
        '
        Me.lblSubEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblSubEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubEmpenho.Location = New System.Drawing.Point(173, 12)
        Me.lblSubEmpenho.Name = "lblSubEmpenho"
        Me.lblSubEmpenho.Size = New System.Drawing.Size(33, 13)
        Me.lblSubEmpenho.TabIndex = 25
        '
        'tabInfoDocto_TabPage2
        '
        Me.tabInfoDocto_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabInfoDocto_TabPage2.Controls.Add(Me.trgPagamentos)
        Me.tabInfoDocto_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabInfoDocto_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.tabInfoDocto_TabPage2.Name = "tabInfoDocto_TabPage2"
        Me.tabInfoDocto_TabPage2.Size = New System.Drawing.Size(611, 139)
        Me.tabInfoDocto_TabPage2.TabIndex = 2
        Me.tabInfoDocto_TabPage2.Text = "Pagamentos"
        '
        'trgPagamentos
        '
        Me.trgPagamentos.AutoRedraw = True
        Me.trgPagamentos.ExitMode = SUControls.SUGridSelectionExitMode.AnyKey
        Me.trgPagamentos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPagamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPagamentos.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Date_DMY
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Data"
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Decimal_real
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Valor"
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#######,00"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgPagamentos.Layouts.Add(SUGridLayout1)
        Me.trgPagamentos.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgPagamentos.Location = New System.Drawing.Point(8, 6)
        Me.trgPagamentos.Name = "trgPagamentos"
        Me.trgPagamentos.RemoveEmptyRowOnExit = True
        Me.trgPagamentos.Size = New System.Drawing.Size(198, 124)
        Me.trgPagamentos.Sorted = True
        Me.trgPagamentos.TabIndex = 14
        Me.trgPagamentos.Tag = "TTTT"
        '
        'fraTotalizador
        '
        Me.fraTotalizador.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotalizador.Controls.Add(Me.Label9)
        Me.fraTotalizador.Controls.Add(Me.lblVlrDocumento)
        Me.fraTotalizador.Controls.Add(Me.Label3)
        Me.fraTotalizador.Controls.Add(Me.lblVlAComprovar)
        Me.fraTotalizador.Controls.Add(Me.Label2)
        Me.fraTotalizador.Controls.Add(Me.lblVlRetido)
        Me.fraTotalizador.Controls.Add(Me.lblVlAPagar)
        Me.fraTotalizador.Controls.Add(Me.Label13)
        Me.fraTotalizador.Controls.Add(Me.lblVlComprovado)
        Me.fraTotalizador.Controls.Add(Me.Label12)
        Me.fraTotalizador.Controls.Add(Me.lblVlLiquidado)
        Me.fraTotalizador.Controls.Add(Me.lblLiquidado)
        Me.fraTotalizador.Controls.Add(Me.lblVlPago)
        Me.fraTotalizador.Controls.Add(Me.Label17)
        Me.fraTotalizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotalizador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTotalizador.Location = New System.Drawing.Point(0, 0)
        Me.fraTotalizador.Name = "fraTotalizador"
        Me.fraTotalizador.Size = New System.Drawing.Size(203, 170)
        Me.fraTotalizador.TabIndex = 0
        Me.fraTotalizador.TabStop = False
        Me.fraTotalizador.Text = "Totalizador"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(12, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "Documento:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlrDocumento
        '
        Me.lblVlrDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlrDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlrDocumento.Location = New System.Drawing.Point(90, 120)
        Me.lblVlrDocumento.Name = "lblVlrDocumento"
        Me.lblVlrDocumento.Size = New System.Drawing.Size(105, 13)
        Me.lblVlrDocumento.TabIndex = 48
        Me.lblVlrDocumento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(15, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "A Comprovar:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAComprovar
        '
        Me.lblVlAComprovar.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlAComprovar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAComprovar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAComprovar.Location = New System.Drawing.Point(90, 104)
        Me.lblVlAComprovar.Name = "lblVlAComprovar"
        Me.lblVlAComprovar.Size = New System.Drawing.Size(105, 13)
        Me.lblVlAComprovar.TabIndex = 11
        Me.lblVlAComprovar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(47, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Retido:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlRetido
        '
        Me.lblVlRetido.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlRetido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlRetido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlRetido.Location = New System.Drawing.Point(90, 40)
        Me.lblVlRetido.Name = "lblVlRetido"
        Me.lblVlRetido.Size = New System.Drawing.Size(105, 13)
        Me.lblVlRetido.TabIndex = 9
        Me.lblVlRetido.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAPagar
        '
        Me.lblVlAPagar.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlAPagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAPagar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAPagar.Location = New System.Drawing.Point(90, 72)
        Me.lblVlAPagar.Name = "lblVlAPagar"
        Me.lblVlAPagar.Size = New System.Drawing.Size(105, 13)
        Me.lblVlAPagar.TabIndex = 8
        Me.lblVlAPagar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(38, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "A Pagar:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlComprovado
        '
        Me.lblVlComprovado.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlComprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlComprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlComprovado.Location = New System.Drawing.Point(90, 88)
        Me.lblVlComprovado.Name = "lblVlComprovado"
        Me.lblVlComprovado.Size = New System.Drawing.Size(105, 13)
        Me.lblVlComprovado.TabIndex = 6
        Me.lblVlComprovado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(15, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Comprovado:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlLiquidado
        '
        Me.lblVlLiquidado.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlLiquidado.Location = New System.Drawing.Point(90, 24)
        Me.lblVlLiquidado.Name = "lblVlLiquidado"
        Me.lblVlLiquidado.Size = New System.Drawing.Size(105, 13)
        Me.lblVlLiquidado.TabIndex = 4
        Me.lblVlLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLiquidado
        '
        Me.lblLiquidado.BackColor = System.Drawing.SystemColors.Control
        Me.lblLiquidado.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLiquidado.Location = New System.Drawing.Point(32, 24)
        Me.lblLiquidado.Name = "lblLiquidado"
        Me.lblLiquidado.Size = New System.Drawing.Size(56, 13)
        Me.lblLiquidado.TabIndex = 3
        Me.lblLiquidado.Text = "Liquidado:"
        Me.lblLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlPago
        '
        Me.lblVlPago.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblVlPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPago.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPago.Location = New System.Drawing.Point(90, 56)
        Me.lblVlPago.Name = "lblVlPago"
        Me.lblVlPago.Size = New System.Drawing.Size(105, 13)
        Me.lblVlPago.TabIndex = 2
        Me.lblVlPago.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(50, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Pago:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPesquisaDetalheDoctoLiqEmpenho
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSNone
        Me.ClientSize = New System.Drawing.Size(829, 170)
        Me.Controls.Add(Me.tabInfoDocto)
        Me.Controls.Add(Me.fraTotalizador)
        Me.Name = "frmPesquisaDetalheDoctoLiqEmpenho"
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        CType(Me.tabInfoDocto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabInfoDocto.ResumeLayout(False)
        Me.tabInfoDocto_TabPage0.ResumeLayout(False)
        Me.tabInfoDocto_TabPage1.ResumeLayout(False)
        Me.tabInfoDocto_TabPage1.PerformLayout()
        Me.tabInfoDocto_TabPage2.ResumeLayout(False)
        CType(Me.trgPagamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotalizador.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tabInfoDocto As SUControls.SUTab
    Public WithEvents tabInfoDocto_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblDoctoTipo As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblDoctoNumero As SUControls.SULabel
    Public WithEvents lblLabelDoctoSerie As SUControls.SULabel
    Public WithEvents lblDoctoSerie As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents lblDoctoChaveNFe As SUControls.SULabel
    Public WithEvents lblDoctoDsSerie As SUControls.SULabel
    Public WithEvents lblLabelDoctoDsSerie As SUControls.SULabel
    Public WithEvents lblDoctoQtdCombustivelIADF As SUControls.SULabel
    Public WithEvents lblLabelDoctoQtdCombustivelAIDF As SUControls.SULabel
    Public WithEvents lblDoctoQtdPneus As SUControls.SULabel
    Public WithEvents lblLabelDoctoQtdPneus As SUControls.SULabel
    Public WithEvents lblDoctoObjeto As SUControls.SULabel
    Public WithEvents lblLabelDoctoObjeto As SUControls.SULabel
    Public WithEvents lblDoctoEmissao As SUControls.SULabel
    Public WithEvents lblLabelDoctoEmissao As SUControls.SULabel
    Public WithEvents lblDoctoVencimento As SUControls.SULabel
    Public WithEvents lblLabelDoctoVencimento As SUControls.SULabel
    Public WithEvents lblDoctoResponsavel As SUControls.SULabel
    Public WithEvents lblLabelDoctoResponsavel As SUControls.SULabel
    Public WithEvents tabInfoDocto_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblTipoEmpenho As SUControls.SULabel
    Public WithEvents lblNrEmpenho As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents lblDotacao As SUControls.SULabel
    Public WithEvents lblOrgao As SUControls.SULabel
    Public WithEvents lblUnidade As SUControls.SULabel
    Public WithEvents lblDsOrgao As SUControls.SULabel
    Public WithEvents lblDsUnidade As SUControls.SULabel
    Public WithEvents lblDsDotacao As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblSubEmpenho As SUControls.SULabel
    Public WithEvents tabInfoDocto_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgPagamentos As SUControls.SUGrid
    Public WithEvents fraTotalizador As SUControls.SUFrame
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents lblVlrDocumento As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblVlAComprovar As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblVlRetido As SUControls.SULabel
    Public WithEvents lblVlAPagar As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lblVlComprovado As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents lblVlLiquidado As SUControls.SULabel
    Public WithEvents lblLiquidado As SUControls.SULabel
    Public WithEvents lblVlPago As SUControls.SULabel
    Public WithEvents Label17 As SUControls.SULabel
End Class
