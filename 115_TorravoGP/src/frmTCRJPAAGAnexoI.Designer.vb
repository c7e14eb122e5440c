<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCRJPAAGAnexoI
    Inherits Torravo.GP.frmBase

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
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCRJPAAGAnexoI))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmOutrasInformacoes = New SUControls.SUFrame()
        Me.cboSetorGoverno = New SUControls.SUComboBox()
        Me.mskCdcadastro = New SUControls.SUMask()
        Me.mskcdRemessa = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.fraReferencia = New SUControls.SUFrame()
        Me.chkCalculoOutros = New SUControls.SUCheckBox()
        Me.chkCalculo10 = New SUControls.SUCheckBox()
        Me.chkCalculo9 = New SUControls.SUCheckBox()
        Me.chkCalculo6 = New SUControls.SUCheckBox()
        Me.chkCalculo3 = New SUControls.SUCheckBox()
        Me.chkCalculo1 = New SUControls.SUCheckBox()
        Me.mskDtCompetenciaAte = New SUControls.SUMask()
        Me.mskDtCompetenciaDe = New SUControls.SUMask()
        Me.lblTipoCalculo = New SUControls.SULabel()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.optNovas = New SUControls.SUOptionButton()
        Me.optTodos = New SUControls.SUOptionButton()
        Me.fraArquivos = New SUControls.SUFrame()
        Me.chkDependentes = New SUControls.SUCheckBox()
        Me.chkCadastroPessoal = New SUControls.SUCheckBox()
        Me.chkVerbas = New SUControls.SUCheckBox()
        Me.chkFolhaMensal = New SUControls.SUCheckBox()
        Me.chkFolhaREsumo = New SUControls.SUCheckBox()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.txtnmRemessa = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label2 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.frmOutrasInformacoes.SuspendLayout()
        CType(Me.mskCdcadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraReferencia.SuspendLayout()
        CType(Me.mskDtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetenciaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSelecao.SuspendLayout()
        Me.fraArquivos.SuspendLayout()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmOutrasInformacoes
        '
        Me.frmOutrasInformacoes.BackColor = System.Drawing.SystemColors.Control
        Me.frmOutrasInformacoes.Controls.Add(Me.cboSetorGoverno)
        Me.frmOutrasInformacoes.Controls.Add(Me.mskCdcadastro)
        Me.frmOutrasInformacoes.Controls.Add(Me.mskcdRemessa)
        Me.frmOutrasInformacoes.Controls.Add(Me.Label1)
        Me.frmOutrasInformacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOutrasInformacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOutrasInformacoes.Location = New System.Drawing.Point(600, 388)
        Me.frmOutrasInformacoes.Name = "frmOutrasInformacoes"
        Me.frmOutrasInformacoes.Size = New System.Drawing.Size(529, 105)
        Me.frmOutrasInformacoes.TabIndex = 10
        Me.frmOutrasInformacoes.TabStop = False
        Me.frmOutrasInformacoes.Text = "Demais informações"
        '
        'cboSetorGoverno
        '
        Me.cboSetorGoverno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetorGoverno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSetorGoverno.HelpContextID = 438000
        Me.cboSetorGoverno.Location = New System.Drawing.Point(130, 56)
        Me.cboSetorGoverno.Name = "cboSetorGoverno"
        Me.cboSetorGoverno.Size = New System.Drawing.Size(172, 21)
        Me.cboSetorGoverno.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSetorGoverno.TabIndex = 11
        '
        'mskCdcadastro
        '
        Me.mskCdcadastro.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskCdcadastro.Caption = "Cadastro do Reponsável:"
        Me.mskCdcadastro.ConsiderNullAsZero = False
        Me.mskCdcadastro.DataType = SUControls.SUMaskDataType.sdtCharacter
        Me.mskCdcadastro.DescriptionLength = 20
        Me.mskCdcadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdcadastro.HelpButton = True
        Me.mskCdcadastro.HelpContextID = 438000
        Me.mskCdcadastro.KeyPreview = True
        Me.mskCdcadastro.Location = New System.Drawing.Point(4, 22)
        Me.mskCdcadastro.Mask = "#0"
        Me.mskCdcadastro.Name = "mskCdcadastro"
        Me.mskCdcadastro.Scrollbars = SUControls.SUMaskScrollbars.sbBoth
        Me.mskCdcadastro.Size = New System.Drawing.Size(397, 20)
        Me.mskCdcadastro.TabIndex = 10
        '
        'mskcdRemessa
        '
        Me.mskcdRemessa.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskcdRemessa.Caption = "Código da Remessa:"
        Me.mskcdRemessa.ConsiderNullAsZero = False
        Me.mskcdRemessa.DataType = SUControls.SUMaskDataType.sdtCharacter
        Me.mskcdRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRemessa.HelpContextID = 438000
        Me.mskcdRemessa.KeyPreview = True
        Me.mskcdRemessa.Location = New System.Drawing.Point(316, 56)
        Me.mskcdRemessa.Mask = "###########0"
        Me.mskcdRemessa.Name = "mskcdRemessa"
        Me.mskcdRemessa.Scrollbars = SUControls.SUMaskScrollbars.sbBoth
        Me.mskcdRemessa.Size = New System.Drawing.Size(205, 20)
        Me.mskcdRemessa.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(22, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 17)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Setor do Governo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 438000
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(507, 296)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 14
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'fraReferencia
        '
        Me.fraReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraReferencia.Controls.Add(Me.chkCalculoOutros)
        Me.fraReferencia.Controls.Add(Me.chkCalculo10)
        Me.fraReferencia.Controls.Add(Me.chkCalculo9)
        Me.fraReferencia.Controls.Add(Me.chkCalculo6)
        Me.fraReferencia.Controls.Add(Me.chkCalculo3)
        Me.fraReferencia.Controls.Add(Me.chkCalculo1)
        Me.fraReferencia.Controls.Add(Me.mskDtCompetenciaAte)
        Me.fraReferencia.Controls.Add(Me.mskDtCompetenciaDe)
        Me.fraReferencia.Controls.Add(Me.lblTipoCalculo)
        Me.fraReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReferencia.HelpContextID = 415212
        Me.fraReferencia.Location = New System.Drawing.Point(44, 96)
        Me.fraReferencia.Name = "fraReferencia"
        Me.fraReferencia.Size = New System.Drawing.Size(529, 41)
        Me.fraReferencia.TabIndex = 1
        Me.fraReferencia.TabStop = False
        Me.fraReferencia.Text = "Período de Competência"
        '
        'chkCalculoOutros
        '
        Me.chkCalculoOutros.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculoOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculoOutros.HelpContextID = 438000
        Me.chkCalculoOutros.Location = New System.Drawing.Point(328, 82)
        Me.chkCalculoOutros.Name = "chkCalculoOutros"
        Me.chkCalculoOutros.Size = New System.Drawing.Size(191, 18)
        Me.chkCalculoOutros.TabIndex = 29
        Me.chkCalculoOutros.Text = "&Outros Tipos de Cálculo"
        Me.chkCalculoOutros.UseVisualStyleBackColor = False
        '
        'chkCalculo10
        '
        Me.chkCalculo10.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculo10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculo10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculo10.HelpContextID = 438000
        Me.chkCalculo10.Location = New System.Drawing.Point(328, 60)
        Me.chkCalculo10.Name = "chkCalculo10"
        Me.chkCalculo10.Size = New System.Drawing.Size(191, 18)
        Me.chkCalculo10.TabIndex = 28
        Me.chkCalculo10.Text = "1&0 - Folha Complementar"
        Me.chkCalculo10.UseVisualStyleBackColor = False
        '
        'chkCalculo9
        '
        Me.chkCalculo9.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculo9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculo9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculo9.HelpContextID = 438000
        Me.chkCalculo9.Location = New System.Drawing.Point(176, 82)
        Me.chkCalculo9.Name = "chkCalculo9"
        Me.chkCalculo9.Size = New System.Drawing.Size(111, 18)
        Me.chkCalculo9.TabIndex = 27
        Me.chkCalculo9.Text = "&9 - Folha Mensal"
        Me.chkCalculo9.UseVisualStyleBackColor = False
        '
        'chkCalculo6
        '
        Me.chkCalculo6.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculo6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculo6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculo6.HelpContextID = 438000
        Me.chkCalculo6.Location = New System.Drawing.Point(176, 60)
        Me.chkCalculo6.Name = "chkCalculo6"
        Me.chkCalculo6.Size = New System.Drawing.Size(111, 18)
        Me.chkCalculo6.TabIndex = 26
        Me.chkCalculo6.Text = "&6 - 13º Anual"
        Me.chkCalculo6.UseVisualStyleBackColor = False
        '
        'chkCalculo3
        '
        Me.chkCalculo3.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculo3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculo3.HelpContextID = 438000
        Me.chkCalculo3.Location = New System.Drawing.Point(24, 82)
        Me.chkCalculo3.Name = "chkCalculo3"
        Me.chkCalculo3.Size = New System.Drawing.Size(111, 18)
        Me.chkCalculo3.TabIndex = 25
        Me.chkCalculo3.Text = "3 - &Férias"
        Me.chkCalculo3.UseVisualStyleBackColor = False
        '
        'chkCalculo1
        '
        Me.chkCalculo1.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculo1.HelpContextID = 438000
        Me.chkCalculo1.Location = New System.Drawing.Point(24, 60)
        Me.chkCalculo1.Name = "chkCalculo1"
        Me.chkCalculo1.Size = New System.Drawing.Size(111, 18)
        Me.chkCalculo1.TabIndex = 24
        Me.chkCalculo1.Text = "1 - &Rescisão"
        Me.chkCalculo1.UseVisualStyleBackColor = False
        '
        'mskDtCompetenciaAte
        '
        Me.mskDtCompetenciaAte.Caption = "Fim:"
        Me.mskDtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskDtCompetenciaAte.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskDtCompetenciaAte.Enabled = False
        Me.mskDtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetenciaAte.HelpContextID = 438000
        Me.mskDtCompetenciaAte.KeyPreview = True
        Me.mskDtCompetenciaAte.Location = New System.Drawing.Point(348, 16)
        Me.mskDtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskDtCompetenciaAte.Name = "mskDtCompetenciaAte"
        Me.mskDtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.sbBoth
        Me.mskDtCompetenciaAte.Size = New System.Drawing.Size(87, 20)
        Me.mskDtCompetenciaAte.TabIndex = 2
        '
        'mskDtCompetenciaDe
        '
        Me.mskDtCompetenciaDe.Caption = "Início:"
        Me.mskDtCompetenciaDe.ConsiderNullAsZero = False
        Me.mskDtCompetenciaDe.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskDtCompetenciaDe.Enabled = False
        Me.mskDtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetenciaDe.HelpContextID = 438000
        Me.mskDtCompetenciaDe.KeyPreview = True
        Me.mskDtCompetenciaDe.Location = New System.Drawing.Point(132, 16)
        Me.mskDtCompetenciaDe.Mask = "MM/YYYY"
        Me.mskDtCompetenciaDe.Name = "mskDtCompetenciaDe"
        Me.mskDtCompetenciaDe.Scrollbars = SUControls.SUMaskScrollbars.sbBoth
        Me.mskDtCompetenciaDe.Size = New System.Drawing.Size(99, 20)
        Me.mskDtCompetenciaDe.TabIndex = 1
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCalculo.Location = New System.Drawing.Point(16, 40)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(84, 17)
        Me.lblTipoCalculo.TabIndex = 19
        Me.lblTipoCalculo.Text = "Tipo de Cálculo:"
        Me.lblTipoCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.chkAtualiza)
        Me.fraSelecao.Controls.Add(Me.optNovas)
        Me.fraSelecao.Controls.Add(Me.optTodos)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.HelpContextID = 415213
        Me.fraSelecao.Location = New System.Drawing.Point(600, 348)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(529, 37)
        Me.fraSelecao.TabIndex = 8
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Opções para seleção"
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.HelpContextID = 438000
        Me.chkAtualiza.Location = New System.Drawing.Point(372, 16)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(159, 18)
        Me.chkAtualiza.TabIndex = 9
        Me.chkAtualiza.Text = "&Atualiza Histórico de Envio"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'optNovas
        '
        Me.optNovas.BackColor = System.Drawing.SystemColors.Control
        Me.optNovas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNovas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNovas.HelpContextID = 438000
        Me.optNovas.Location = New System.Drawing.Point(168, 16)
        Me.optNovas.Name = "optNovas"
        Me.optNovas.Size = New System.Drawing.Size(146, 18)
        Me.optNovas.TabIndex = 8
        Me.optNovas.TabStop = True
        Me.optNovas.Text = "&Novas Ocorrências"
        Me.optNovas.UseVisualStyleBackColor = False
        '
        'optTodos
        '
        Me.optTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodos.HelpContextID = 438000
        Me.optTodos.Location = New System.Drawing.Point(22, 15)
        Me.optTodos.Name = "optTodos"
        Me.optTodos.Size = New System.Drawing.Size(145, 18)
        Me.optTodos.TabIndex = 7
        Me.optTodos.Text = "&Todas as Ocorrências"
        Me.optTodos.UseVisualStyleBackColor = False
        '
        'fraArquivos
        '
        Me.fraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.fraArquivos.Controls.Add(Me.chkDependentes)
        Me.fraArquivos.Controls.Add(Me.chkCadastroPessoal)
        Me.fraArquivos.Controls.Add(Me.chkVerbas)
        Me.fraArquivos.Controls.Add(Me.chkFolhaMensal)
        Me.fraArquivos.Controls.Add(Me.chkFolhaREsumo)
        Me.fraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArquivos.HelpContextID = 415211
        Me.fraArquivos.Location = New System.Drawing.Point(44, 144)
        Me.fraArquivos.Name = "fraArquivos"
        Me.fraArquivos.Size = New System.Drawing.Size(529, 114)
        Me.fraArquivos.TabIndex = 3
        Me.fraArquivos.TabStop = False
        Me.fraArquivos.Text = "Arquivos"
        '
        'chkDependentes
        '
        Me.chkDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDependentes.HelpContextID = 438000
        Me.chkDependentes.Location = New System.Drawing.Point(272, 40)
        Me.chkDependentes.Name = "chkDependentes"
        Me.chkDependentes.Size = New System.Drawing.Size(255, 18)
        Me.chkDependentes.TabIndex = 31
        Me.chkDependentes.Text = "Relação de &Dependentes"
        Me.chkDependentes.UseVisualStyleBackColor = False
        '
        'chkCadastroPessoal
        '
        Me.chkCadastroPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.chkCadastroPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCadastroPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCadastroPessoal.HelpContextID = 438000
        Me.chkCadastroPessoal.Location = New System.Drawing.Point(32, 20)
        Me.chkCadastroPessoal.Name = "chkCadastroPessoal"
        Me.chkCadastroPessoal.Size = New System.Drawing.Size(175, 18)
        Me.chkCadastroPessoal.TabIndex = 3
        Me.chkCadastroPessoal.Text = "&Cadastro de Pessoal"
        Me.chkCadastroPessoal.UseVisualStyleBackColor = False
        '
        'chkVerbas
        '
        Me.chkVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbas.HelpContextID = 438000
        Me.chkVerbas.Location = New System.Drawing.Point(272, 20)
        Me.chkVerbas.Name = "chkVerbas"
        Me.chkVerbas.Size = New System.Drawing.Size(255, 18)
        Me.chkVerbas.TabIndex = 6
        Me.chkVerbas.Text = "&Fundamento Legal das Parcelas "
        Me.chkVerbas.UseVisualStyleBackColor = False
        '
        'chkFolhaMensal
        '
        Me.chkFolhaMensal.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolhaMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolhaMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolhaMensal.HelpContextID = 438000
        Me.chkFolhaMensal.Location = New System.Drawing.Point(32, 40)
        Me.chkFolhaMensal.Name = "chkFolhaMensal"
        Me.chkFolhaMensal.Size = New System.Drawing.Size(239, 18)
        Me.chkFolhaMensal.TabIndex = 4
        Me.chkFolhaMensal.Text = "&Lançamentos da Folha de Pagamento"
        Me.chkFolhaMensal.UseVisualStyleBackColor = False
        '
        'chkFolhaREsumo
        '
        Me.chkFolhaREsumo.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolhaREsumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolhaREsumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolhaREsumo.HelpContextID = 438000
        Me.chkFolhaREsumo.Location = New System.Drawing.Point(32, 60)
        Me.chkFolhaREsumo.Name = "chkFolhaREsumo"
        Me.chkFolhaREsumo.Size = New System.Drawing.Size(203, 18)
        Me.chkFolhaREsumo.TabIndex = 5
        Me.chkFolhaREsumo.Text = "&Resumo da Folha de Pagamento"
        Me.chkFolhaREsumo.UseVisualStyleBackColor = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.sdtDate
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(644, 200)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.sbBoth
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 15
        Me.MskDtNumerica.Visible = False
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(44, 296)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(457, 19)
        Me.pnlAviso.TabIndex = 20
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.HelpContextID = 438000
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(146, 268)
        Me.txtNMArquivo.MaxLength = 150
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(417, 20)
        Me.txtNMArquivo.TabIndex = 13
        '
        'txtnmRemessa
        '
        Me.txtnmRemessa.ConsiderNullAsZero = False
        Me.txtnmRemessa.Enabled = False
        Me.txtnmRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRemessa.HelpContextID = 438000
        Me.txtnmRemessa.KeyPreview = True
        Me.txtnmRemessa.Location = New System.Drawing.Point(144, 60)
        Me.txtnmRemessa.MaxLength = 3
        Me.txtnmRemessa.Name = "txtnmRemessa"
        Me.txtnmRemessa.Size = New System.Drawing.Size(41, 20)
        Me.txtnmRemessa.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Grava"
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton1.AccessKey = "S"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(607, 39)
        Me.sbbButtonBar.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(35, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 21)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Unidade Auditada:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(33, 270)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 17)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Caminho do Arquivo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTCRJPAAGAnexoI
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(607, 331)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmOutrasInformacoes)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.fraReferencia)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.fraArquivos)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.txtnmRemessa)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 820000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(123, 97)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCRJPAAGAnexoI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.frmOutrasInformacoes.ResumeLayout(False)
        CType(Me.mskCdcadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraReferencia.ResumeLayout(False)
        CType(Me.mskDtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetenciaDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSelecao.ResumeLayout(False)
        Me.fraArquivos.ResumeLayout(False)
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmOutrasInformacoes As SUControls.SUFrame
    Public WithEvents cboSetorGoverno As SUControls.SUComboBox
    Public WithEvents mskCdcadastro As SUControls.SUMask
    Public WithEvents mskcdRemessa As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents fraReferencia As SUControls.SUFrame
    Public WithEvents chkCalculoOutros As SUControls.SUCheckBox
    Public WithEvents chkCalculo10 As SUControls.SUCheckBox
    Public WithEvents chkCalculo9 As SUControls.SUCheckBox
    Public WithEvents chkCalculo6 As SUControls.SUCheckBox
    Public WithEvents chkCalculo3 As SUControls.SUCheckBox
    Public WithEvents chkCalculo1 As SUControls.SUCheckBox
    Public WithEvents mskDtCompetenciaAte As SUControls.SUMask
    Public WithEvents mskDtCompetenciaDe As SUControls.SUMask
    Public WithEvents lblTipoCalculo As SUControls.SULabel
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents optNovas As SUControls.SUOptionButton
    Public WithEvents optTodos As SUControls.SUOptionButton
    Public WithEvents fraArquivos As SUControls.SUFrame
    Public WithEvents chkDependentes As SUControls.SUCheckBox
    Public WithEvents chkCadastroPessoal As SUControls.SUCheckBox
    Public WithEvents chkVerbas As SUControls.SUCheckBox
    Public WithEvents chkFolhaMensal As SUControls.SUCheckBox
    Public WithEvents chkFolhaREsumo As SUControls.SUCheckBox
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents txtnmRemessa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel

End Class
