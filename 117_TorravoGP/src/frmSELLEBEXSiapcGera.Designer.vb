<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSELLEBEXSiapcGera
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
        Dim SuButtonBarButton1 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSELLEBEXSiapcGera))
        Dim SuButtonBarButton3 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Me.frmOutrasInformacoes = New Global.SUControls.SUFrame()
        Me.cboSetorGoverno = New Global.SUControls.SUComboBox()
        Me.mskCdcadastro = New Global.SUControls.SUMask()
        Me.mskcdRemessa = New Global.SUControls.SUMask()
        Me.txtnmRemessa = New Global.SUControls.SUMask()
        Me.Label1 = New Global.SUControls.SULabel()
        Me.cmdCancelaProcesso = New Global.SUControls.SUCommandButton()
        Me.fraReferencia = New Global.SUControls.SUFrame()
        Me.chkCalculoOutros = New Global.SUControls.SUCheckBox()
        Me.chkCalculo10 = New Global.SUControls.SUCheckBox()
        Me.chkCalculo9 = New Global.SUControls.SUCheckBox()
        Me.chkCalculo6 = New Global.SUControls.SUCheckBox()
        Me.chkCalculo3 = New Global.SUControls.SUCheckBox()
        Me.chkCalculo1 = New Global.SUControls.SUCheckBox()
        Me.mskDtCompetenciaAte = New Global.SUControls.SUMask()
        Me.mskDtCompetenciaDe = New Global.SUControls.SUMask()
        Me.lblTipoCalculo = New Global.SUControls.SULabel()
        Me.fraSelecao = New Global.SUControls.SUFrame()
        Me.chkAtualiza = New Global.SUControls.SUCheckBox()
        Me.optNovas = New Global.SUControls.SUOptionButton()
        Me.optTodos = New Global.SUControls.SUOptionButton()
        Me.fraArquivos = New Global.SUControls.SUFrame()
        Me.chkCadastro_1 = New Global.SUControls.SUCheckBox()
        Me.chkVerbas_4 = New Global.SUControls.SUCheckBox()
        Me.chkFolha_2 = New Global.SUControls.SUCheckBox()
        Me.chkFuncionario_3 = New Global.SUControls.SUCheckBox()
        Me.MskDtNumerica = New Global.SUControls.SUMask()
        Me.cmd = New Global.SUControls.SUCommonDialog()
        Me.sbbButtonBar = New Global.SUControls.SUButtonBar()
        Me.txtNMArquivo = New Global.SUControls.SUMask()
        Me.Label3 = New Global.SUControls.SULabel()
        Me.pnlAviso = New Global.SUControls.SUPictureBox()
        Me.lblPnlAviso = New Global.SUControls.SULabel()
        Me.frmOutrasInformacoes.SuspendLayout()
        CType(Me.mskCdcadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraReferencia.SuspendLayout()
        CType(Me.mskDtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetenciaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSelecao.SuspendLayout()
        Me.fraArquivos.SuspendLayout()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAviso.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmOutrasInformacoes
        '
        Me.frmOutrasInformacoes.BackColor = System.Drawing.SystemColors.Control
        Me.frmOutrasInformacoes.Controls.Add(Me.cboSetorGoverno)
        Me.frmOutrasInformacoes.Controls.Add(Me.mskCdcadastro)
        Me.frmOutrasInformacoes.Controls.Add(Me.mskcdRemessa)
        Me.frmOutrasInformacoes.Controls.Add(Me.txtnmRemessa)
        Me.frmOutrasInformacoes.Controls.Add(Me.Label1)
        Me.frmOutrasInformacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOutrasInformacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOutrasInformacoes.Location = New System.Drawing.Point(4, 264)
        Me.frmOutrasInformacoes.Name = "frmOutrasInformacoes"
        Me.frmOutrasInformacoes.Size = New System.Drawing.Size(564, 105)
        Me.frmOutrasInformacoes.TabIndex = 9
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
        Me.cboSetorGoverno.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSetorGoverno.TabIndex = 10
        '
        'mskCdcadastro
        '
        Me.mskCdcadastro.Alignment = Global.SUControls.SUMaskAlignment.[Default]
        Me.mskCdcadastro.Caption = "Cadastro do Reponsável:"
        Me.mskCdcadastro.ConsiderNullAsZero = False
        Me.mskCdcadastro.DataType = Global.SUControls.SUMaskDataType.Numeric
        Me.mskCdcadastro.DescriptionLength = 30
        Me.mskCdcadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdcadastro.HelpButton = True
        Me.mskCdcadastro.HelpContextID = 438000
        Me.mskCdcadastro.KeyPreview = True
        Me.mskCdcadastro.Location = New System.Drawing.Point(4, 22)
        Me.mskCdcadastro.Mask = "#0"
        Me.mskCdcadastro.Name = "mskCdcadastro"
        Me.mskCdcadastro.Scrollbars = Global.SUControls.SUMaskScrollbars.None
        Me.mskCdcadastro.Size = New System.Drawing.Size(506, 20)
        Me.mskCdcadastro.TabIndex = 9
        '
        'mskcdRemessa
        '
        Me.mskcdRemessa.Alignment = Global.SUControls.SUMaskAlignment.[Default]
        Me.mskcdRemessa.Caption = "Código da Remessa:"
        Me.mskcdRemessa.ConsiderNullAsZero = False
        Me.mskcdRemessa.DataType = Global.SUControls.SUMaskDataType.Numeric
        Me.mskcdRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRemessa.HelpContextID = 438000
        Me.mskcdRemessa.KeyPreview = True
        Me.mskcdRemessa.Location = New System.Drawing.Point(316, 56)
        Me.mskcdRemessa.Mask = "###########0"
        Me.mskcdRemessa.Name = "mskcdRemessa"
        Me.mskcdRemessa.Scrollbars = Global.SUControls.SUMaskScrollbars.None
        Me.mskcdRemessa.Size = New System.Drawing.Size(205, 20)
        Me.mskcdRemessa.TabIndex = 11
        '
        'txtnmRemessa
        '
        Me.txtnmRemessa.Caption = "Nome da Remessa:"
        Me.txtnmRemessa.ConsiderNullAsZero = False
        Me.txtnmRemessa.Enabled = False
        Me.txtnmRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRemessa.HelpContextID = 438000
        Me.txtnmRemessa.KeyPreview = True
        Me.txtnmRemessa.Location = New System.Drawing.Point(26, 80)
        Me.txtnmRemessa.MaxLength = 60
        Me.txtnmRemessa.Name = "txtnmRemessa"
        Me.txtnmRemessa.Size = New System.Drawing.Size(497, 20)
        Me.txtnmRemessa.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(22, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 17)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Setor do Governo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 438000
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(492, 408)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(58, 22)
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
        Me.fraReferencia.Location = New System.Drawing.Point(4, 104)
        Me.fraReferencia.Name = "fraReferencia"
        Me.fraReferencia.Size = New System.Drawing.Size(564, 111)
        Me.fraReferencia.TabIndex = 4
        Me.fraReferencia.TabStop = False
        Me.fraReferencia.Text = "Referência"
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
        Me.chkCalculoOutros.TabIndex = 31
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
        Me.chkCalculo10.TabIndex = 30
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
        Me.chkCalculo9.TabIndex = 29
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
        Me.chkCalculo6.TabIndex = 28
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
        Me.chkCalculo3.TabIndex = 27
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
        Me.chkCalculo1.TabIndex = 26
        Me.chkCalculo1.Text = "1 - &Rescisão"
        Me.chkCalculo1.UseVisualStyleBackColor = False
        '
        'mskDtCompetenciaAte
        '
        Me.mskDtCompetenciaAte.Caption = "até:"
        Me.mskDtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskDtCompetenciaAte.DataType = Global.SUControls.SUMaskDataType.DateType
        Me.mskDtCompetenciaAte.Enabled = False
        Me.mskDtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetenciaAte.HelpContextID = 438000
        Me.mskDtCompetenciaAte.KeyPreview = True
        Me.mskDtCompetenciaAte.Location = New System.Drawing.Point(196, 16)
        Me.mskDtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskDtCompetenciaAte.Name = "mskDtCompetenciaAte"
        Me.mskDtCompetenciaAte.Scrollbars = Global.SUControls.SUMaskScrollbars.None
        Me.mskDtCompetenciaAte.Size = New System.Drawing.Size(85, 20)
        Me.mskDtCompetenciaAte.TabIndex = 5
        '
        'mskDtCompetenciaDe
        '
        Me.mskDtCompetenciaDe.Caption = "Data Referência De:"
        Me.mskDtCompetenciaDe.ConsiderNullAsZero = False
        Me.mskDtCompetenciaDe.DataType = Global.SUControls.SUMaskDataType.DateType
        Me.mskDtCompetenciaDe.Enabled = False
        Me.mskDtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetenciaDe.HelpContextID = 438000
        Me.mskDtCompetenciaDe.KeyPreview = True
        Me.mskDtCompetenciaDe.Location = New System.Drawing.Point(20, 16)
        Me.mskDtCompetenciaDe.Mask = "MM/YYYY"
        Me.mskDtCompetenciaDe.Name = "mskDtCompetenciaDe"
        Me.mskDtCompetenciaDe.Scrollbars = Global.SUControls.SUMaskScrollbars.None
        Me.mskDtCompetenciaDe.Size = New System.Drawing.Size(167, 20)
        Me.mskDtCompetenciaDe.TabIndex = 4
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCalculo.Location = New System.Drawing.Point(16, 40)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(84, 17)
        Me.lblTipoCalculo.TabIndex = 20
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
        Me.fraSelecao.Location = New System.Drawing.Point(4, 224)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(564, 37)
        Me.fraSelecao.TabIndex = 7
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Opções para seleção"
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.HelpContextID = 438000
        Me.chkAtualiza.Location = New System.Drawing.Point(364, 16)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(159, 18)
        Me.chkAtualiza.TabIndex = 8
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
        Me.optNovas.TabIndex = 7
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
        Me.optTodos.TabIndex = 6
        Me.optTodos.Text = "&Todas as Ocorrências"
        Me.optTodos.UseVisualStyleBackColor = False
        '
        'fraArquivos
        '
        Me.fraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.fraArquivos.Controls.Add(Me.chkCadastro_1)
        Me.fraArquivos.Controls.Add(Me.chkVerbas_4)
        Me.fraArquivos.Controls.Add(Me.chkFolha_2)
        Me.fraArquivos.Controls.Add(Me.chkFuncionario_3)
        Me.fraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArquivos.HelpContextID = 415211
        Me.fraArquivos.Location = New System.Drawing.Point(4, 36)
        Me.fraArquivos.Name = "fraArquivos"
        Me.fraArquivos.Size = New System.Drawing.Size(564, 66)
        Me.fraArquivos.TabIndex = 0
        Me.fraArquivos.TabStop = False
        Me.fraArquivos.Text = "Arquivos"
        '
        'chkCadastro_1
        '
        Me.chkCadastro_1.BackColor = System.Drawing.SystemColors.Control
        Me.chkCadastro_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCadastro_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCadastro_1.HelpContextID = 438000
        Me.chkCadastro_1.Location = New System.Drawing.Point(12, 20)
        Me.chkCadastro_1.Name = "chkCadastro_1"
        Me.chkCadastro_1.Size = New System.Drawing.Size(175, 18)
        Me.chkCadastro_1.TabIndex = 0
        Me.chkCadastro_1.Text = "&1-Cadastro"
        Me.chkCadastro_1.UseVisualStyleBackColor = False
        '
        'chkVerbas_4
        '
        Me.chkVerbas_4.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerbas_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbas_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbas_4.HelpContextID = 438000
        Me.chkVerbas_4.Location = New System.Drawing.Point(307, 42)
        Me.chkVerbas_4.Name = "chkVerbas_4"
        Me.chkVerbas_4.Size = New System.Drawing.Size(251, 18)
        Me.chkVerbas_4.TabIndex = 3
        Me.chkVerbas_4.Text = "&4-Tabela Vantagem/Descontos e Totalizadores"
        Me.chkVerbas_4.UseVisualStyleBackColor = False
        '
        'chkFolha_2
        '
        Me.chkFolha_2.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolha_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolha_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolha_2.HelpContextID = 438000
        Me.chkFolha_2.Location = New System.Drawing.Point(12, 42)
        Me.chkFolha_2.Name = "chkFolha_2"
        Me.chkFolha_2.Size = New System.Drawing.Size(290, 18)
        Me.chkFolha_2.TabIndex = 1
        Me.chkFolha_2.Text = "&2-Folha de Pagamento / Pagamento após Competência"
        Me.chkFolha_2.UseVisualStyleBackColor = False
        '
        'chkFuncionario_3
        '
        Me.chkFuncionario_3.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncionario_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncionario_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncionario_3.HelpContextID = 438000
        Me.chkFuncionario_3.Location = New System.Drawing.Point(307, 20)
        Me.chkFuncionario_3.Name = "chkFuncionario_3"
        Me.chkFuncionario_3.Size = New System.Drawing.Size(203, 18)
        Me.chkFuncionario_3.TabIndex = 2
        Me.chkFuncionario_3.Text = "&3-Cadastro de Funcionários"
        Me.chkFuncionario_3.UseVisualStyleBackColor = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = Global.SUControls.SUMaskDataType.DateType
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(600, 148)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = Global.SUControls.SUMaskScrollbars.None
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 16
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
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(572, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.HelpContextID = 438000
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(118, 380)
        Me.txtNMArquivo.MaxLength = 150
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(450, 20)
        Me.txtNMArquivo.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 382)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 17)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Caminho do Arquivo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.Controls.Add(Me.lblPnlAviso)
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.Location = New System.Drawing.Point(12, 410)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(472, 30)
        Me.pnlAviso.TabIndex = 32
        '
        'lblPnlAviso
        '
        Me.lblPnlAviso.BackColor = System.Drawing.Color.Transparent
        Me.lblPnlAviso.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblPnlAviso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPnlAviso.ForeColor = System.Drawing.Color.Black
        Me.lblPnlAviso.Location = New System.Drawing.Point(0, 0)
        Me.lblPnlAviso.Name = "lblPnlAviso"
        Me.lblPnlAviso.Size = New System.Drawing.Size(468, 26)
        Me.lblPnlAviso.TabIndex = 0
        Me.lblPnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSELLEBEXSiapcGera
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(572, 444)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmOutrasInformacoes)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.fraReferencia)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.fraArquivos)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 438000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(368, 68)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSELLEBEXSiapcGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.frmOutrasInformacoes.ResumeLayout(False)
        CType(Me.mskCdcadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraReferencia.ResumeLayout(False)
        CType(Me.mskDtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetenciaDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSelecao.ResumeLayout(False)
        Me.fraArquivos.ResumeLayout(False)
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAviso.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmOutrasInformacoes As SUControls.SUFrame
    Public WithEvents cboSetorGoverno As SUControls.SUComboBox
    Public WithEvents mskCdcadastro As SUControls.SUMask
    Public WithEvents mskcdRemessa As SUControls.SUMask
    Public WithEvents txtnmRemessa As SUControls.SUMask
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
    Public WithEvents chkCadastro_1 As SUControls.SUCheckBox
    Public WithEvents chkVerbas_4 As SUControls.SUCheckBox
    Public WithEvents chkFolha_2 As SUControls.SUCheckBox
    Public WithEvents chkFuncionario_3 As SUControls.SUCheckBox
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents pnlAviso As SUControls.SUPictureBox
    Public WithEvents lblPnlAviso As SUControls.SULabel
End Class
