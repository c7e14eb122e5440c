<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndicadorEconomico
    Inherits GP.frmBase

    'Form substitui o Dispose para limpar a lista de componentes.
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIndicadorEconomico))
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.picCadastramento = New SUControls.SUPictureBox
    Me.mskCdMotivo = New SUControls.SUMask
    Me.cboIndicador = New SUControls.SUComboBox
    Me.cmdUltimaCotacao = New SUControls.SUFocusButton
    Me.cmdPrimeiraCotacao = New SUControls.SUFocusButton
    Me.cmdCotacaoAnterior = New SUControls.SUFocusButton
    Me.cmdProximaCotacao = New SUControls.SUFocusButton
    Me.mskDtCotacaoDia = New SUControls.SUMask
    Me.cmdProximoIndEcon = New SUControls.SUFocusButton
    Me.cmdIndEconAnterior = New SUControls.SUFocusButton
    Me.cmdPrimeiroIndEcon = New SUControls.SUFocusButton
    Me.cmdUltimoIndEcon = New SUControls.SUFocusButton
    Me.mskcdIndicador = New SUControls.SUMask
    Me.txtdsIndicador = New SUControls.SUMask
    Me.txtVlCotacao = New SUControls.SUMask
    Me.Label3 = New SUControls.SULabel
    Me.fraImpressao = New SUControls.SUFrame
    Me.mskCdIndicadorImp = New SUControls.SUMask
    Me.cmdCancela = New SUControls.SUCommandButton
    Me.cmdConfirma = New SUControls.SUCommandButton
    Me.mskDtInicioImpressao = New SUControls.SUMask
    Me.lblDsIndicadorImp = New SUControls.SULabel
    Me.Label7 = New SUControls.SULabel
    Me.Label6 = New SUControls.SULabel
    Me.sbbButtonBar = New SUControls.SUButtonBar
    CType(Me.picCadastramento, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picCadastramento.SuspendLayout()
    CType(Me.mskCdMotivo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtCotacaoDia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtdsIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtVlCotacao, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraImpressao.SuspendLayout()
    CType(Me.mskCdIndicadorImp, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtInicioImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'picCadastramento
    '
    Me.picCadastramento.AutoRedraw = True
    Me.picCadastramento.BackColor = System.Drawing.SystemColors.Control
    Me.picCadastramento.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
    Me.picCadastramento.Controls.Add(Me.mskCdMotivo)
    Me.picCadastramento.Controls.Add(Me.cboIndicador)
    Me.picCadastramento.Controls.Add(Me.cmdUltimaCotacao)
    Me.picCadastramento.Controls.Add(Me.cmdPrimeiraCotacao)
    Me.picCadastramento.Controls.Add(Me.cmdCotacaoAnterior)
    Me.picCadastramento.Controls.Add(Me.cmdProximaCotacao)
    Me.picCadastramento.Controls.Add(Me.mskDtCotacaoDia)
    Me.picCadastramento.Controls.Add(Me.cmdProximoIndEcon)
    Me.picCadastramento.Controls.Add(Me.cmdIndEconAnterior)
    Me.picCadastramento.Controls.Add(Me.cmdPrimeiroIndEcon)
    Me.picCadastramento.Controls.Add(Me.cmdUltimoIndEcon)
    Me.picCadastramento.Controls.Add(Me.mskcdIndicador)
    Me.picCadastramento.Controls.Add(Me.txtdsIndicador)
    Me.picCadastramento.Controls.Add(Me.txtVlCotacao)
    Me.picCadastramento.Controls.Add(Me.Label3)
    Me.picCadastramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picCadastramento.ForeColor = System.Drawing.SystemColors.Control
    Me.picCadastramento.Location = New System.Drawing.Point(12, 42)
    Me.picCadastramento.Name = "picCadastramento"
    Me.picCadastramento.Size = New System.Drawing.Size(481, 171)
    Me.picCadastramento.TabIndex = 0
    Me.picCadastramento.TabStop = False
    '
    'mskCdMotivo
    '
    Me.mskCdMotivo.Alignment = SUControls.SUMaskAlignment.alEsquerda
    Me.mskCdMotivo.Caption = "Motivo da Alteração:"
    Me.mskCdMotivo.ConsiderNullAsZero = False
    Me.mskCdMotivo.DataType = SUControls.SUMaskDataType.adSmallInt
    Me.mskCdMotivo.DescriptionLength = 23
    Me.mskCdMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdMotivo.HelpButton = True
    Me.mskCdMotivo.KeyPreview = True
    Me.mskCdMotivo.Location = New System.Drawing.Point(20, 140)
    Me.mskCdMotivo.Mask = "###"
    Me.mskCdMotivo.Name = "mskCdMotivo"
    Me.mskCdMotivo.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
    Me.mskCdMotivo.Size = New System.Drawing.Size(415, 20)
    Me.mskCdMotivo.TabIndex = 10
    '
    'cboIndicador
    '
    Me.cboIndicador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboIndicador.Location = New System.Drawing.Point(127, 55)
    Me.cboIndicador.Name = "cboIndicador"
    Me.cboIndicador.Size = New System.Drawing.Size(82, 21)
    Me.cboIndicador.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboIndicador.TabIndex = 7
    '
    'cmdUltimaCotacao
    '
    Me.cmdUltimaCotacao.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimaCotacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimaCotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimaCotacao.Image = CType(resources.GetObject("cmdUltimaCotacao.Image"), System.Drawing.Image)
    Me.cmdUltimaCotacao.Location = New System.Drawing.Point(279, 86)
    Me.cmdUltimaCotacao.Name = "cmdUltimaCotacao"
    Me.cmdUltimaCotacao.Picture = CType(resources.GetObject("cmdUltimaCotacao.Picture"), System.Drawing.Image)
    Me.cmdUltimaCotacao.Size = New System.Drawing.Size(16, 19)
    Me.cmdUltimaCotacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUltimaCotacao.TabIndex = 15
    Me.cmdUltimaCotacao.TabStop = False
    Me.cmdUltimaCotacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimaCotacao.UseVisualStyleBackColor = False
    '
    'cmdPrimeiraCotacao
    '
    Me.cmdPrimeiraCotacao.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiraCotacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiraCotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiraCotacao.Image = CType(resources.GetObject("cmdPrimeiraCotacao.Image"), System.Drawing.Image)
    Me.cmdPrimeiraCotacao.Location = New System.Drawing.Point(229, 86)
    Me.cmdPrimeiraCotacao.Name = "cmdPrimeiraCotacao"
    Me.cmdPrimeiraCotacao.Picture = CType(resources.GetObject("cmdPrimeiraCotacao.Picture"), System.Drawing.Image)
    Me.cmdPrimeiraCotacao.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiraCotacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdPrimeiraCotacao.TabIndex = 12
    Me.cmdPrimeiraCotacao.TabStop = False
    Me.cmdPrimeiraCotacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiraCotacao.UseVisualStyleBackColor = False
    '
    'cmdCotacaoAnterior
    '
    Me.cmdCotacaoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdCotacaoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdCotacaoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCotacaoAnterior.Image = CType(resources.GetObject("cmdCotacaoAnterior.Image"), System.Drawing.Image)
    Me.cmdCotacaoAnterior.Location = New System.Drawing.Point(246, 86)
    Me.cmdCotacaoAnterior.Name = "cmdCotacaoAnterior"
    Me.cmdCotacaoAnterior.Picture = CType(resources.GetObject("cmdCotacaoAnterior.Picture"), System.Drawing.Image)
    Me.cmdCotacaoAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdCotacaoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdCotacaoAnterior.TabIndex = 13
    Me.cmdCotacaoAnterior.TabStop = False
    Me.cmdCotacaoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdCotacaoAnterior.UseVisualStyleBackColor = False
    '
    'cmdProximaCotacao
    '
    Me.cmdProximaCotacao.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximaCotacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximaCotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximaCotacao.Image = CType(resources.GetObject("cmdProximaCotacao.Image"), System.Drawing.Image)
    Me.cmdProximaCotacao.Location = New System.Drawing.Point(262, 86)
    Me.cmdProximaCotacao.Name = "cmdProximaCotacao"
    Me.cmdProximaCotacao.Picture = CType(resources.GetObject("cmdProximaCotacao.Picture"), System.Drawing.Image)
    Me.cmdProximaCotacao.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximaCotacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdProximaCotacao.TabIndex = 14
    Me.cmdProximaCotacao.TabStop = False
    Me.cmdProximaCotacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximaCotacao.UseVisualStyleBackColor = False
    '
    'mskDtCotacaoDia
    '
    Me.mskDtCotacaoDia.Caption = "Data:"
    Me.mskDtCotacaoDia.ConsiderNullAsZero = False
    Me.mskDtCotacaoDia.DataType = SUControls.SUMaskDataType.adDtDDMMYYYY
    Me.mskDtCotacaoDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtCotacaoDia.HelpButton = True
    Me.mskDtCotacaoDia.KeyPreview = True
    Me.mskDtCotacaoDia.Location = New System.Drawing.Point(91, 86)
    Me.mskDtCotacaoDia.Mask = "DD/MM/YYYY"
    Me.mskDtCotacaoDia.Name = "mskDtCotacaoDia"
    Me.mskDtCotacaoDia.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
    Me.mskDtCotacaoDia.Size = New System.Drawing.Size(138, 20)
    Me.mskDtCotacaoDia.TabIndex = 8
    Me.mskDtCotacaoDia.Version = SUControls.SUMaskButton.Calendar
    '
    'cmdProximoIndEcon
    '
    Me.cmdProximoIndEcon.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximoIndEcon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximoIndEcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximoIndEcon.Image = CType(resources.GetObject("cmdProximoIndEcon.Image"), System.Drawing.Image)
    Me.cmdProximoIndEcon.Location = New System.Drawing.Point(209, 2)
    Me.cmdProximoIndEcon.Name = "cmdProximoIndEcon"
    Me.cmdProximoIndEcon.Picture = CType(resources.GetObject("cmdProximoIndEcon.Picture"), System.Drawing.Image)
    Me.cmdProximoIndEcon.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximoIndEcon.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdProximoIndEcon.TabIndex = 4
    Me.cmdProximoIndEcon.TabStop = False
    Me.cmdProximoIndEcon.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximoIndEcon.UseVisualStyleBackColor = False
    '
    'cmdIndEconAnterior
    '
    Me.cmdIndEconAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdIndEconAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdIndEconAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdIndEconAnterior.Image = CType(resources.GetObject("cmdIndEconAnterior.Image"), System.Drawing.Image)
    Me.cmdIndEconAnterior.Location = New System.Drawing.Point(193, 2)
    Me.cmdIndEconAnterior.Name = "cmdIndEconAnterior"
    Me.cmdIndEconAnterior.Picture = CType(resources.GetObject("cmdIndEconAnterior.Picture"), System.Drawing.Image)
    Me.cmdIndEconAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdIndEconAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdIndEconAnterior.TabIndex = 3
    Me.cmdIndEconAnterior.TabStop = False
    Me.cmdIndEconAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdIndEconAnterior.UseVisualStyleBackColor = False
    '
    'cmdPrimeiroIndEcon
    '
    Me.cmdPrimeiroIndEcon.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiroIndEcon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiroIndEcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiroIndEcon.Image = CType(resources.GetObject("cmdPrimeiroIndEcon.Image"), System.Drawing.Image)
    Me.cmdPrimeiroIndEcon.Location = New System.Drawing.Point(177, 2)
    Me.cmdPrimeiroIndEcon.Name = "cmdPrimeiroIndEcon"
    Me.cmdPrimeiroIndEcon.Picture = CType(resources.GetObject("cmdPrimeiroIndEcon.Picture"), System.Drawing.Image)
    Me.cmdPrimeiroIndEcon.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiroIndEcon.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdPrimeiroIndEcon.TabIndex = 2
    Me.cmdPrimeiroIndEcon.TabStop = False
    Me.cmdPrimeiroIndEcon.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiroIndEcon.UseVisualStyleBackColor = False
    '
    'cmdUltimoIndEcon
    '
    Me.cmdUltimoIndEcon.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimoIndEcon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimoIndEcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimoIndEcon.Image = CType(resources.GetObject("cmdUltimoIndEcon.Image"), System.Drawing.Image)
    Me.cmdUltimoIndEcon.Location = New System.Drawing.Point(226, 2)
    Me.cmdUltimoIndEcon.Name = "cmdUltimoIndEcon"
    Me.cmdUltimoIndEcon.Picture = CType(resources.GetObject("cmdUltimoIndEcon.Picture"), System.Drawing.Image)
    Me.cmdUltimoIndEcon.Size = New System.Drawing.Size(16, 19)
    Me.cmdUltimoIndEcon.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUltimoIndEcon.TabIndex = 5
    Me.cmdUltimoIndEcon.TabStop = False
    Me.cmdUltimoIndEcon.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimoIndEcon.UseVisualStyleBackColor = False
    '
    'mskcdIndicador
    '
    Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.alEsquerda
    Me.mskcdIndicador.Caption = "Código:"
    Me.mskcdIndicador.ConsiderNullAsZero = False
    Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.adSmallInt
    Me.mskcdIndicador.DescriptionLength = 23
    Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdIndicador.HelpButton = True
    Me.mskcdIndicador.KeyPreview = True
    Me.mskcdIndicador.Location = New System.Drawing.Point(84, 2)
    Me.mskcdIndicador.Mask = "###"
    Me.mskcdIndicador.Name = "mskcdIndicador"
    Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
    Me.mskcdIndicador.Size = New System.Drawing.Size(351, 20)
    Me.mskcdIndicador.TabIndex = 0
    '
    'txtdsIndicador
    '
    Me.txtdsIndicador.Caption = "Descrição:"
    Me.txtdsIndicador.ConsiderNullAsZero = False
    Me.txtdsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsIndicador.KeyPreview = True
    Me.txtdsIndicador.Location = New System.Drawing.Point(67, 29)
    Me.txtdsIndicador.MaxLength = 15
    Me.txtdsIndicador.Name = "txtdsIndicador"
    Me.txtdsIndicador.Size = New System.Drawing.Size(368, 20)
    Me.txtdsIndicador.TabIndex = 6
    '
    'txtVlCotacao
    '
    Me.txtVlCotacao.Alignment = SUControls.SUMaskAlignment.alEsquerda
    Me.txtVlCotacao.Caption = "Valor:"
    Me.txtVlCotacao.ConsiderNullAsZero = False
    Me.txtVlCotacao.DataType = SUControls.SUMaskDataType.adSmallInt
    Me.txtVlCotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtVlCotacao.KeyPreview = True
    Me.txtVlCotacao.Location = New System.Drawing.Point(91, 112)
    Me.txtVlCotacao.Mask = "#######0,00000"
    Me.txtVlCotacao.Name = "txtVlCotacao"
    Me.txtVlCotacao.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
    Me.txtVlCotacao.Size = New System.Drawing.Size(165, 20)
    Me.txtVlCotacao.TabIndex = 9
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(71, 60)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(54, 13)
    Me.Label3.TabIndex = 16
    Me.Label3.Text = "Indicador:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'fraImpressao
    '
    Me.fraImpressao.BackColor = System.Drawing.SystemColors.Control
    Me.fraImpressao.Controls.Add(Me.mskCdIndicadorImp)
    Me.fraImpressao.Controls.Add(Me.cmdCancela)
    Me.fraImpressao.Controls.Add(Me.cmdConfirma)
    Me.fraImpressao.Controls.Add(Me.mskDtInicioImpressao)
    Me.fraImpressao.Controls.Add(Me.lblDsIndicadorImp)
    Me.fraImpressao.Controls.Add(Me.Label7)
    Me.fraImpressao.Controls.Add(Me.Label6)
    Me.fraImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraImpressao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraImpressao.Location = New System.Drawing.Point(50, 55)
    Me.fraImpressao.Name = "fraImpressao"
    Me.fraImpressao.Size = New System.Drawing.Size(384, 125)
    Me.fraImpressao.TabIndex = 20
    Me.fraImpressao.TabStop = False
    Me.fraImpressao.Text = "Impressão"
    Me.fraImpressao.Visible = False
    '
    'mskCdIndicadorImp
    '
    Me.mskCdIndicadorImp.Alignment = SUControls.SUMaskAlignment.alEsquerda
    Me.mskCdIndicadorImp.ConsiderNullAsZero = False
    Me.mskCdIndicadorImp.DataType = SUControls.SUMaskDataType.adSmallInt
    Me.mskCdIndicadorImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdIndicadorImp.HelpButton = True
    Me.mskCdIndicadorImp.KeyPreview = True
    Me.mskCdIndicadorImp.Location = New System.Drawing.Point(178, 56)
    Me.mskCdIndicadorImp.Mask = "###"
    Me.mskCdIndicadorImp.Name = "mskCdIndicadorImp"
    Me.mskCdIndicadorImp.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
    Me.mskCdIndicadorImp.Size = New System.Drawing.Size(50, 20)
    Me.mskCdIndicadorImp.TabIndex = 21
    '
    'cmdCancela
    '
    Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancela.Location = New System.Drawing.Point(222, 98)
    Me.cmdCancela.Name = "cmdCancela"
    Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
    Me.cmdCancela.TabIndex = 25
    Me.cmdCancela.Text = "Cancela"
    Me.cmdCancela.UseVisualStyleBackColor = False
    '
    'cmdConfirma
    '
    Me.cmdConfirma.BackColor = System.Drawing.SystemColors.Control
    Me.cmdConfirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdConfirma.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdConfirma.Location = New System.Drawing.Point(88, 98)
    Me.cmdConfirma.Name = "cmdConfirma"
    Me.cmdConfirma.Size = New System.Drawing.Size(81, 21)
    Me.cmdConfirma.TabIndex = 23
    Me.cmdConfirma.Text = "OK"
    Me.cmdConfirma.UseVisualStyleBackColor = False
    '
    'mskDtInicioImpressao
    '
    Me.mskDtInicioImpressao.ConsiderNullAsZero = False
    Me.mskDtInicioImpressao.DataType = SUControls.SUMaskDataType.adDtDDMMYYYY
    Me.mskDtInicioImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtInicioImpressao.HelpButton = True
    Me.mskDtInicioImpressao.KeyPreview = True
    Me.mskDtInicioImpressao.Location = New System.Drawing.Point(178, 26)
    Me.mskDtInicioImpressao.Mask = "DD/MM/YYYY"
    Me.mskDtInicioImpressao.Name = "mskDtInicioImpressao"
    Me.mskDtInicioImpressao.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
    Me.mskDtInicioImpressao.Size = New System.Drawing.Size(102, 20)
    Me.mskDtInicioImpressao.TabIndex = 20
    Me.mskDtInicioImpressao.Version = SUControls.SUMaskButton.Calendar
    '
    'lblDsIndicadorImp
    '
    Me.lblDsIndicadorImp.BackColor = System.Drawing.SystemColors.Control
    Me.lblDsIndicadorImp.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.lblDsIndicadorImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDsIndicadorImp.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsIndicadorImp.Location = New System.Drawing.Point(235, 59)
    Me.lblDsIndicadorImp.Name = "lblDsIndicadorImp"
    Me.lblDsIndicadorImp.Size = New System.Drawing.Size(128, 19)
    Me.lblDsIndicadorImp.TabIndex = 18
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.BackColor = System.Drawing.SystemColors.Control
    Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label7.Location = New System.Drawing.Point(7, 26)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(152, 13)
    Me.Label7.TabIndex = 19
    Me.Label7.Text = "Data para início de Impressão:"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.BackColor = System.Drawing.SystemColors.Control
    Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label6.Location = New System.Drawing.Point(42, 58)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(114, 13)
    Me.Label6.TabIndex = 22
    Me.Label6.Text = "Índice para Impressão:"
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.[Default] = True
    SuButtonBarButton1.Enabled = False
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "E"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.[Default] = True
    SuButtonBarButton2.Enabled = False
    SuButtonBarButton2.Text = "Exclui"
    SuButtonBarButton3.AccessKey = "I"
    SuButtonBarButton3.[Default] = True
    SuButtonBarButton3.Text = "Imprime"
    SuButtonBarButton4.AccessKey = "L"
    SuButtonBarButton4.CausesValidation = False
    SuButtonBarButton4.[Default] = True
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(502, 39)
    Me.sbbButtonBar.TabIndex = 24
    '
    'frmIndicadorEconomico
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(502, 216)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.picCadastramento)
    Me.Controls.Add(Me.fraImpressao)
    Me.HelpContextID = 31000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(356, 319)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmIndicadorEconomico"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Indicador Econômico"
    CType(Me.picCadastramento, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picCadastramento.ResumeLayout(False)
    Me.picCadastramento.PerformLayout()
    CType(Me.mskCdMotivo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtCotacaoDia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtdsIndicador, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtVlCotacao, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraImpressao.ResumeLayout(False)
    Me.fraImpressao.PerformLayout()
    CType(Me.mskCdIndicadorImp, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtInicioImpressao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub
    Public WithEvents picCadastramento As SUControls.SUPictureBox
    Public WithEvents mskCdMotivo As SUControls.SUMask
    Public WithEvents cboIndicador As SUControls.SUComboBox
    Public WithEvents cmdUltimaCotacao As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraCotacao As SUControls.SUFocusButton
    Public WithEvents cmdCotacaoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximaCotacao As SUControls.SUFocusButton
    Public WithEvents mskDtCotacaoDia As SUControls.SUMask
    Public WithEvents cmdProximoIndEcon As SUControls.SUFocusButton
    Public WithEvents cmdIndEconAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIndEcon As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIndEcon As SUControls.SUFocusButton
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents txtdsIndicador As SUControls.SUMask
    Public WithEvents txtVlCotacao As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents fraImpressao As SUControls.SUFrame
    Public WithEvents mskCdIndicadorImp As SUControls.SUMask
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdConfirma As SUControls.SUCommandButton
    Public WithEvents mskDtInicioImpressao As SUControls.SUMask
    Public WithEvents lblDsIndicadorImp As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
