Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmComprovante
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'NÃO o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComprovante))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3 = New SUControls.SUFrame()
        Me.optProcessoi1 = New SUControls.SUOptionButton()
        Me.mskcdFormatacao = New SUControls.SUMask()
        Me.optProcessoi2 = New SUControls.SUOptionButton()
        Me.optProcessoi0 = New SUControls.SUOptionButton()
        Me.FraGera = New SUControls.SUFrame()
        Me.Fraclassificacao = New SUControls.SUFrame()
        Me.trgDatas = New SUControls.SUGrid()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.lblComum = New SUControls.SULabel()
        Me.fraRecuperacao = New SUControls.SUFrame()
        Me.mskSequenciaInicial = New SUControls.SUMask()
        Me.txtMatriculaInicial = New SUControls.SUMask()
        Me.mskSequenciaFinal = New SUControls.SUMask()
        Me.txtMatriculaFinal = New SUControls.SUMask()
        Me.frmTipoDocto = New SUControls.SUFrame()
        Me.optComprExtr = New SUControls.SUOptionButton()
        Me.optExtrato = New SUControls.SUOptionButton()
        Me.optComprovante = New SUControls.SUOptionButton()
        Me.frmSelecao = New SUControls.SUFrame()
        Me.txtvlRendimento = New SUControls.SUMask()
        Me.chkBeneficiario = New SUControls.SUCheckBox()
        Me.chkRendimentos = New SUControls.SUCheckBox()
        Me.optIRTodos = New SUControls.SUOptionButton()
        Me.optIRCom = New SUControls.SUOptionButton()
        Me.optIRSem = New SUControls.SUOptionButton()
        Me.chkTerceiros = New SUControls.SUCheckBox()
        Me.FraTipoImpressao = New SUControls.SUFrame()
        Me.optTipoImpressaoi1 = New SUControls.SUOptionButton()
        Me.optTipoImpressaoi0 = New SUControls.SUOptionButton()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.chkFilial = New SUControls.SUCheckBox()
        Me.mskcdFilial = New SUControls.SUMask()
        Me.msknrVias = New SUControls.SUMask()
        Me.mskDtEmissao = New SUControls.SUMask()
        Me.mskAnoBase = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraGera.SuspendLayout()
        Me.Fraclassificacao.SuspendLayout()
        CType(Me.trgDatas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRecuperacao.SuspendLayout()
        CType(Me.mskSequenciaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSequenciaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTipoDocto.SuspendLayout()
        Me.frmSelecao.SuspendLayout()
        CType(Me.txtvlRendimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraTipoImpressao.SuspendLayout()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(672, 39)
        Me.sbbButtonBar.TabIndex = 28
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.optProcessoi1)
        Me.Frame3.Controls.Add(Me.mskcdFormatacao)
        Me.Frame3.Controls.Add(Me.optProcessoi2)
        Me.Frame3.Controls.Add(Me.optProcessoi0)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(6, 88)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(657, 45)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Tipo do Processo"
        '
        'optProcessoi1
        '
        Me.optProcessoi1.BackColor = System.Drawing.SystemColors.Control
        Me.optProcessoi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProcessoi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProcessoi1.Location = New System.Drawing.Point(238, 20)
        Me.optProcessoi1.Name = "optProcessoi1"
        Me.optProcessoi1.Size = New System.Drawing.Size(146, 18)
        Me.optProcessoi1.TabIndex = 8
        Me.optProcessoi1.Text = "Geração para Ar&q. Laser"
        Me.optProcessoi1.UseVisualStyleBackColor = False
        '
        'mskcdFormatacao
        '
        Me.mskcdFormatacao.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskcdFormatacao.Caption = "Formato:"
        Me.mskcdFormatacao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFormatacao.DescriptionLength = 15
        Me.mskcdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormatacao.HelpButton = True
        Me.mskcdFormatacao.KeyPreview = True
        Me.mskcdFormatacao.Location = New System.Drawing.Point(378, 18)
        Me.mskcdFormatacao.Mask = "###0"
        Me.mskcdFormatacao.Name = "mskcdFormatacao"
        Me.mskcdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskcdFormatacao.Size = New System.Drawing.Size(277, 20)
        Me.mskcdFormatacao.TabIndex = 9
        '
        'optProcessoi2
        '
        Me.optProcessoi2.BackColor = System.Drawing.SystemColors.Control
        Me.optProcessoi2.Checked = True
        Me.optProcessoi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProcessoi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProcessoi2.Location = New System.Drawing.Point(92, 20)
        Me.optProcessoi2.Name = "optProcessoi2"
        Me.optProcessoi2.Size = New System.Drawing.Size(151, 18)
        Me.optProcessoi2.TabIndex = 7
        Me.optProcessoi2.TabStop = True
        Me.optProcessoi2.Text = "Geração para &WEB/XML"
        Me.optProcessoi2.UseVisualStyleBackColor = False
        '
        'optProcessoi0
        '
        Me.optProcessoi0.BackColor = System.Drawing.SystemColors.Control
        Me.optProcessoi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProcessoi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProcessoi0.Location = New System.Drawing.Point(15, 20)
        Me.optProcessoi0.Name = "optProcessoi0"
        Me.optProcessoi0.Size = New System.Drawing.Size(83, 18)
        Me.optProcessoi0.TabIndex = 6
        Me.optProcessoi0.TabStop = True
        Me.optProcessoi0.Text = "Impr&essão"
        Me.optProcessoi0.UseVisualStyleBackColor = False
        '
        'FraGera
        '
        Me.FraGera.BackColor = System.Drawing.SystemColors.Control
        Me.FraGera.Controls.Add(Me.Fraclassificacao)
        Me.FraGera.Controls.Add(Me.txtNMArquivo)
        Me.FraGera.Controls.Add(Me.cmdCancela)
        Me.FraGera.Controls.Add(Me.pnlProgresso)
        Me.FraGera.Controls.Add(Me.pnlProcesso)
        Me.FraGera.Controls.Add(Me.lblComum)
        Me.FraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraGera.Location = New System.Drawing.Point(6, 288)
        Me.FraGera.Name = "FraGera"
        Me.FraGera.Size = New System.Drawing.Size(654, 78)
        Me.FraGera.TabIndex = 25
        Me.FraGera.TabStop = False
        Me.FraGera.Text = "Geração para Arquivo Laser"
        '
        'Fraclassificacao
        '
        Me.Fraclassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.Fraclassificacao.Controls.Add(Me.trgDatas)
        Me.Fraclassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fraclassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Fraclassificacao.Location = New System.Drawing.Point(416, 6)
        Me.Fraclassificacao.Name = "Fraclassificacao"
        Me.Fraclassificacao.Size = New System.Drawing.Size(222, 67)
        Me.Fraclassificacao.TabIndex = 26
        Me.Fraclassificacao.TabStop = False
        Me.Fraclassificacao.Text = "Ordem de Classificação do Arquivo"
        '
        'trgDatas
        '
        Me.trgDatas.AutoRedraw = True
        Me.trgDatas.Editable = True
        Me.trgDatas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDatas.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "Conteúdo"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 16
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Seq."
        SuGridColumn2.Length = 1
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Text = " "
        SuGridVListItem2.Data = "1"
        SuGridVListItem2.Text = "1"
        SuGridVListItem3.Data = "2"
        SuGridVListItem3.Text = "2"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn2.VList.Add(SuGridVListItem3)
        SuGridColumn2.VListCycle = True
        SuGridColumn2.VListStyle = 80
        SuGridColumn2.VListTranslate = True
        SuGridColumn2.Width = 4
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Código"
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 7
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 7
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgDatas.Layouts.Add(SuGridLayout1)
        Me.trgDatas.LineInsertType = SUControls.SUGridLineInsertType.BelowSelected
        Me.trgDatas.Location = New System.Drawing.Point(8, 13)
        Me.trgDatas.Name = "trgDatas"
        Me.trgDatas.Size = New System.Drawing.Size(203, 52)
        Me.trgDatas.TabIndex = 26
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(108, 18)
        Me.txtNMArquivo.MaxLength = 100
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(299, 20)
        Me.txtNMArquivo.TabIndex = 25
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(344, 48)
        Me.cmdCancela.MousePointer = VBRUN.MousePointerConstants.vbArrow
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(66, 23)
        Me.cmdCancela.TabIndex = 27
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProgresso.FloodType = Threed.Constants_FloodType.ssLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(200, 50)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlProgresso.Size = New System.Drawing.Size(142, 18)
        Me.pnlProgresso.TabIndex = 39
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProcesso.FloodType = Threed.Constants_FloodType.ssNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(8, 50)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlProcesso.Size = New System.Drawing.Size(193, 18)
        Me.pnlProcesso.TabIndex = 40
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'lblComum
        '
        Me.lblComum.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblComum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum.Location = New System.Drawing.Point(12, 20)
        Me.lblComum.Name = "lblComum"
        Me.lblComum.Size = New System.Drawing.Size(93, 17)
        Me.lblComum.TabIndex = 37
        Me.lblComum.Text = "Nome do Arquivo:"
        Me.lblComum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraRecuperacao
        '
        Me.fraRecuperacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecuperacao.Controls.Add(Me.mskSequenciaInicial)
        Me.fraRecuperacao.Controls.Add(Me.txtMatriculaInicial)
        Me.fraRecuperacao.Controls.Add(Me.mskSequenciaFinal)
        Me.fraRecuperacao.Controls.Add(Me.txtMatriculaFinal)
        Me.fraRecuperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecuperacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecuperacao.Location = New System.Drawing.Point(6, 227)
        Me.fraRecuperacao.Name = "fraRecuperacao"
        Me.fraRecuperacao.Size = New System.Drawing.Size(653, 62)
        Me.fraRecuperacao.TabIndex = 21
        Me.fraRecuperacao.TabStop = False
        Me.fraRecuperacao.Text = " Recuperação "
        '
        'mskSequenciaInicial
        '
        Me.mskSequenciaInicial.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskSequenciaInicial.ConsiderNullAsZero = False
        Me.mskSequenciaInicial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSequenciaInicial.DescriptionLength = 35
        Me.mskSequenciaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequenciaInicial.HelpButton = True
        Me.mskSequenciaInicial.KeyPreview = True
        Me.mskSequenciaInicial.Location = New System.Drawing.Point(200, 14)
        Me.mskSequenciaInicial.Mask = "##"
        Me.mskSequenciaInicial.Name = "mskSequenciaInicial"
        Me.mskSequenciaInicial.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskSequenciaInicial.Size = New System.Drawing.Size(437, 20)
        Me.mskSequenciaInicial.TabIndex = 22
        '
        'txtMatriculaInicial
        '
        Me.txtMatriculaInicial.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.txtMatriculaInicial.Caption = "Matrícula inicial:"
        Me.txtMatriculaInicial.ConsiderNullAsZero = False
        Me.txtMatriculaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaInicial.HelpButton = True
        Me.txtMatriculaInicial.KeyPreview = True
        Me.txtMatriculaInicial.Location = New System.Drawing.Point(24, 14)
        Me.txtMatriculaInicial.MaxLength = 8
        Me.txtMatriculaInicial.Name = "txtMatriculaInicial"
        Me.txtMatriculaInicial.Size = New System.Drawing.Size(168, 20)
        Me.txtMatriculaInicial.TabIndex = 21
        '
        'mskSequenciaFinal
        '
        Me.mskSequenciaFinal.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskSequenciaFinal.ConsiderNullAsZero = False
        Me.mskSequenciaFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSequenciaFinal.DescriptionLength = 35
        Me.mskSequenciaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequenciaFinal.HelpButton = True
        Me.mskSequenciaFinal.KeyPreview = True
        Me.mskSequenciaFinal.Location = New System.Drawing.Point(200, 39)
        Me.mskSequenciaFinal.Mask = "##"
        Me.mskSequenciaFinal.Name = "mskSequenciaFinal"
        Me.mskSequenciaFinal.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskSequenciaFinal.Size = New System.Drawing.Size(438, 20)
        Me.mskSequenciaFinal.TabIndex = 24
        '
        'txtMatriculaFinal
        '
        Me.txtMatriculaFinal.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.txtMatriculaFinal.Caption = "Matrícula final:"
        Me.txtMatriculaFinal.ConsiderNullAsZero = False
        Me.txtMatriculaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaFinal.HelpButton = True
        Me.txtMatriculaFinal.KeyPreview = True
        Me.txtMatriculaFinal.Location = New System.Drawing.Point(32, 38)
        Me.txtMatriculaFinal.MaxLength = 8
        Me.txtMatriculaFinal.Name = "txtMatriculaFinal"
        Me.txtMatriculaFinal.Size = New System.Drawing.Size(160, 20)
        Me.txtMatriculaFinal.TabIndex = 23
        '
        'frmTipoDocto
        '
        Me.frmTipoDocto.BackColor = System.Drawing.SystemColors.Control
        Me.frmTipoDocto.Controls.Add(Me.optComprExtr)
        Me.frmTipoDocto.Controls.Add(Me.optExtrato)
        Me.frmTipoDocto.Controls.Add(Me.optComprovante)
        Me.frmTipoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTipoDocto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTipoDocto.Location = New System.Drawing.Point(5, 191)
        Me.frmTipoDocto.Name = "frmTipoDocto"
        Me.frmTipoDocto.Size = New System.Drawing.Size(362, 37)
        Me.frmTipoDocto.TabIndex = 18
        Me.frmTipoDocto.TabStop = False
        Me.frmTipoDocto.Text = "Tipo de Documento"
        '
        'optComprExtr
        '
        Me.optComprExtr.BackColor = System.Drawing.SystemColors.Control
        Me.optComprExtr.Checked = True
        Me.optComprExtr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComprExtr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComprExtr.Location = New System.Drawing.Point(208, 15)
        Me.optComprExtr.Name = "optComprExtr"
        Me.optComprExtr.Size = New System.Drawing.Size(140, 18)
        Me.optComprExtr.TabIndex = 18
        Me.optComprExtr.TabStop = True
        Me.optComprExtr.Text = "Com&provante e Extrato"
        Me.optComprExtr.UseVisualStyleBackColor = False
        '
        'optExtrato
        '
        Me.optExtrato.BackColor = System.Drawing.SystemColors.Control
        Me.optExtrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExtrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExtrato.Location = New System.Drawing.Point(112, 15)
        Me.optExtrato.Name = "optExtrato"
        Me.optExtrato.Size = New System.Drawing.Size(72, 18)
        Me.optExtrato.TabIndex = 17
        Me.optExtrato.Text = "E&xtrato"
        Me.optExtrato.UseVisualStyleBackColor = False
        '
        'optComprovante
        '
        Me.optComprovante.BackColor = System.Drawing.SystemColors.Control
        Me.optComprovante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComprovante.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComprovante.Location = New System.Drawing.Point(16, 15)
        Me.optComprovante.Name = "optComprovante"
        Me.optComprovante.Size = New System.Drawing.Size(104, 18)
        Me.optComprovante.TabIndex = 16
        Me.optComprovante.Text = "Compro&vante"
        Me.optComprovante.UseVisualStyleBackColor = False
        '
        'frmSelecao
        '
        Me.frmSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.frmSelecao.Controls.Add(Me.txtvlRendimento)
        Me.frmSelecao.Controls.Add(Me.chkBeneficiario)
        Me.frmSelecao.Controls.Add(Me.chkRendimentos)
        Me.frmSelecao.Controls.Add(Me.optIRTodos)
        Me.frmSelecao.Controls.Add(Me.optIRCom)
        Me.frmSelecao.Controls.Add(Me.optIRSem)
        Me.frmSelecao.Controls.Add(Me.chkTerceiros)
        Me.frmSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSelecao.Location = New System.Drawing.Point(6, 136)
        Me.frmSelecao.Name = "frmSelecao"
        Me.frmSelecao.Size = New System.Drawing.Size(654, 55)
        Me.frmSelecao.TabIndex = 12
        Me.frmSelecao.TabStop = False
        Me.frmSelecao.Text = "Seleção"
        '
        'txtvlRendimento
        '
        Me.txtvlRendimento.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.txtvlRendimento.ConsiderNullAsZero = False
        Me.txtvlRendimento.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlRendimento.Enabled = False
        Me.txtvlRendimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlRendimento.KeyPreview = True
        Me.txtvlRendimento.Location = New System.Drawing.Point(469, 13)
        Me.txtvlRendimento.Mask = "######0,00"
        Me.txtvlRendimento.Name = "txtvlRendimento"
        Me.txtvlRendimento.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.txtvlRendimento.Size = New System.Drawing.Size(76, 20)
        Me.txtvlRendimento.TabIndex = 29
        '
        'chkBeneficiario
        '
        Me.chkBeneficiario.BackColor = System.Drawing.SystemColors.Control
        Me.chkBeneficiario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBeneficiario.Checked = True
        Me.chkBeneficiario.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBeneficiario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBeneficiario.Location = New System.Drawing.Point(277, 35)
        Me.chkBeneficiario.Name = "chkBeneficiario"
        Me.chkBeneficiario.Size = New System.Drawing.Size(91, 18)
        Me.chkBeneficiario.TabIndex = 15
        Me.chkBeneficiario.Text = "&Beneficiário"
        Me.chkBeneficiario.UseVisualStyleBackColor = False
        '
        'chkRendimentos
        '
        Me.chkRendimentos.BackColor = System.Drawing.SystemColors.Control
        Me.chkRendimentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRendimentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRendimentos.Location = New System.Drawing.Point(332, 15)
        Me.chkRendimentos.Name = "chkRendimentos"
        Me.chkRendimentos.Size = New System.Drawing.Size(147, 18)
        Me.chkRendimentos.TabIndex = 13
        Me.chkRendimentos.Text = "&Rendimentos superior à:"
        Me.chkRendimentos.UseVisualStyleBackColor = False
        '
        'optIRTodos
        '
        Me.optIRTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optIRTodos.Checked = True
        Me.optIRTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIRTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIRTodos.Location = New System.Drawing.Point(208, 15)
        Me.optIRTodos.Name = "optIRTodos"
        Me.optIRTodos.Size = New System.Drawing.Size(127, 18)
        Me.optIRTodos.TabIndex = 12
        Me.optIRTodos.TabStop = True
        Me.optIRTodos.Text = "&Com e sem IRRF"
        Me.optIRTodos.UseVisualStyleBackColor = False
        '
        'optIRCom
        '
        Me.optIRCom.BackColor = System.Drawing.SystemColors.Control
        Me.optIRCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIRCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIRCom.Location = New System.Drawing.Point(16, 15)
        Me.optIRCom.Name = "optIRCom"
        Me.optIRCom.Size = New System.Drawing.Size(99, 18)
        Me.optIRCom.TabIndex = 10
        Me.optIRCom.Text = "Co&m IRRF"
        Me.optIRCom.UseVisualStyleBackColor = False
        '
        'optIRSem
        '
        Me.optIRSem.BackColor = System.Drawing.SystemColors.Control
        Me.optIRSem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIRSem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIRSem.Location = New System.Drawing.Point(116, 15)
        Me.optIRSem.Name = "optIRSem"
        Me.optIRSem.Size = New System.Drawing.Size(87, 18)
        Me.optIRSem.TabIndex = 11
        Me.optIRSem.Text = "Sem IRR&F"
        Me.optIRSem.UseVisualStyleBackColor = False
        '
        'chkTerceiros
        '
        Me.chkTerceiros.BackColor = System.Drawing.SystemColors.Control
        Me.chkTerceiros.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTerceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTerceiros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTerceiros.Location = New System.Drawing.Point(0, 35)
        Me.chkTerceiros.Name = "chkTerceiros"
        Me.chkTerceiros.Size = New System.Drawing.Size(272, 18)
        Me.chkTerceiros.TabIndex = 14
        Me.chkTerceiros.Text = "   Processo exclusivo Entidade Externa (&Terceiros): "
        Me.chkTerceiros.UseVisualStyleBackColor = False
        '
        'FraTipoImpressao
        '
        Me.FraTipoImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.FraTipoImpressao.Controls.Add(Me.optTipoImpressaoi1)
        Me.FraTipoImpressao.Controls.Add(Me.optTipoImpressaoi0)
        Me.FraTipoImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraTipoImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraTipoImpressao.Location = New System.Drawing.Point(367, 191)
        Me.FraTipoImpressao.Name = "FraTipoImpressao"
        Me.FraTipoImpressao.Size = New System.Drawing.Size(291, 37)
        Me.FraTipoImpressao.TabIndex = 19
        Me.FraTipoImpressao.TabStop = False
        Me.FraTipoImpressao.Text = "Tipo de Impressão"
        '
        'optTipoImpressaoi1
        '
        Me.optTipoImpressaoi1.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoImpressaoi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoImpressaoi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoImpressaoi1.Location = New System.Drawing.Point(136, 15)
        Me.optTipoImpressaoi1.Name = "optTipoImpressaoi1"
        Me.optTipoImpressaoi1.Size = New System.Drawing.Size(107, 18)
        Me.optTipoImpressaoi1.TabIndex = 20
        Me.optTipoImpressaoi1.Text = "&Rec&uperação"
        Me.optTipoImpressaoi1.UseVisualStyleBackColor = False
        '
        'optTipoImpressaoi0
        '
        Me.optTipoImpressaoi0.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoImpressaoi0.Checked = True
        Me.optTipoImpressaoi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoImpressaoi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoImpressaoi0.Location = New System.Drawing.Point(40, 15)
        Me.optTipoImpressaoi0.Name = "optTipoImpressaoi0"
        Me.optTipoImpressaoi0.Size = New System.Drawing.Size(75, 18)
        Me.optTipoImpressaoi0.TabIndex = 19
        Me.optTipoImpressaoi0.TabStop = True
        Me.optTipoImpressaoi0.Text = "Ger&al"
        Me.optTipoImpressaoi0.UseVisualStyleBackColor = False
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskCdTexto.Caption = "Texto da Observação:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdTexto.DescriptionLength = 18
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(302, 39)
        Me.mskCdTexto.Mask = "###"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskCdTexto.Size = New System.Drawing.Size(369, 20)
        Me.mskCdTexto.TabIndex = 2
        '
        'chkFilial
        '
        Me.chkFilial.BackColor = System.Drawing.SystemColors.Control
        Me.chkFilial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFilial.Location = New System.Drawing.Point(11, 66)
        Me.chkFilial.Name = "chkFilial"
        Me.chkFilial.Size = New System.Drawing.Size(120, 18)
        Me.chkFilial.TabIndex = 3
        Me.chkFilial.Text = "Classifica p&or Filial:"
        Me.chkFilial.UseVisualStyleBackColor = False
        '
        'mskcdFilial
        '
        Me.mskcdFilial.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskcdFilial.Caption = "Filial:"
        Me.mskcdFilial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFilial.DescriptionLength = 20
        Me.mskcdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFilial.HelpButton = True
        Me.mskcdFilial.KeyPreview = True
        Me.mskcdFilial.Location = New System.Drawing.Point(187, 64)
        Me.mskcdFilial.Mask = "##0"
        Me.mskcdFilial.Name = "mskcdFilial"
        Me.mskcdFilial.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskcdFilial.Size = New System.Drawing.Size(306, 20)
        Me.mskcdFilial.TabIndex = 4
        '
        'msknrVias
        '
        Me.msknrVias.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.msknrVias.Caption = "&Número de Vias:"
        Me.msknrVias.ConsiderNullAsZero = False
        Me.msknrVias.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrVias.KeyPreview = True
        Me.msknrVias.Location = New System.Drawing.Point(532, 64)
        Me.msknrVias.Mask = "#"
        Me.msknrVias.Name = "msknrVias"
        Me.msknrVias.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.msknrVias.Size = New System.Drawing.Size(111, 20)
        Me.msknrVias.TabIndex = 5
        '
        'mskDtEmissao
        '
        Me.mskDtEmissao.Caption = "Data de Emissão:"
        Me.mskDtEmissao.ConsiderNullAsZero = False
        Me.mskDtEmissao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissao.KeyPreview = True
        Me.mskDtEmissao.Location = New System.Drawing.Point(126, 39)
        Me.mskDtEmissao.Mask = "DD/MM/YYYY"
        Me.mskDtEmissao.Name = "mskDtEmissao"
        Me.mskDtEmissao.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskDtEmissao.Size = New System.Drawing.Size(173, 20)
        Me.mskDtEmissao.TabIndex = 1
        '
        'mskAnoBase
        '
        Me.mskAnoBase.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskAnoBase.Caption = "Ano Base:"
        Me.mskAnoBase.ConsiderNullAsZero = False
        Me.mskAnoBase.DataType = SUControls.SUMaskDataType.Integer
        Me.mskAnoBase.Enabled = False
        Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoBase.KeyPreview = True
        Me.mskAnoBase.Location = New System.Drawing.Point(24, 39)
        Me.mskAnoBase.Mask = "####"
        Me.mskAnoBase.Name = "mskAnoBase"
        Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskAnoBase.Size = New System.Drawing.Size(97, 20)
        Me.mskAnoBase.TabIndex = 0
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'frmComprovante
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(672, 378)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.FraGera)
        Me.Controls.Add(Me.fraRecuperacao)
        Me.Controls.Add(Me.frmTipoDocto)
        Me.Controls.Add(Me.frmSelecao)
        Me.Controls.Add(Me.FraTipoImpressao)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.chkFilial)
        Me.Controls.Add(Me.mskcdFilial)
        Me.Controls.Add(Me.msknrVias)
        Me.Controls.Add(Me.mskDtEmissao)
        Me.Controls.Add(Me.mskAnoBase)
        Me.HelpContextID = 172070
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(169, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmComprovante"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Comprovante de Rendimento"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraGera.ResumeLayout(False)
        Me.Fraclassificacao.ResumeLayout(False)
        CType(Me.trgDatas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRecuperacao.ResumeLayout(False)
        CType(Me.mskSequenciaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSequenciaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTipoDocto.ResumeLayout(False)
        Me.frmSelecao.ResumeLayout(False)
        CType(Me.txtvlRendimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraTipoImpressao.ResumeLayout(False)
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents optProcessoi2 As SUControls.SUOptionButton
    Public WithEvents optProcessoi0 As SUControls.SUOptionButton
    Public WithEvents optProcessoi1 As SUControls.SUOptionButton
    Public WithEvents mskcdFormatacao As SUControls.SUMask
    Public WithEvents FraGera As SUControls.SUFrame
    Public WithEvents Fraclassificacao As SUControls.SUFrame
    Public WithEvents trgDatas As SUControls.SUGrid
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents lblComum As SUControls.SULabel
    Public WithEvents fraRecuperacao As SUControls.SUFrame
    Public WithEvents mskSequenciaInicial As SUControls.SUMask
    Public WithEvents txtMatriculaInicial As SUControls.SUMask
    Public WithEvents mskSequenciaFinal As SUControls.SUMask
    Public WithEvents txtMatriculaFinal As SUControls.SUMask
    Public WithEvents frmTipoDocto As SUControls.SUFrame
    Public WithEvents optComprExtr As SUControls.SUOptionButton
    Public WithEvents optExtrato As SUControls.SUOptionButton
    Public WithEvents optComprovante As SUControls.SUOptionButton
    Public WithEvents frmSelecao As SUControls.SUFrame
    Public WithEvents chkBeneficiario As SUControls.SUCheckBox
    Public WithEvents chkTerceiros As SUControls.SUCheckBox
    Public WithEvents chkRendimentos As SUControls.SUCheckBox
    Public WithEvents optIRTodos As SUControls.SUOptionButton
    Public WithEvents optIRCom As SUControls.SUOptionButton
    Public WithEvents optIRSem As SUControls.SUOptionButton
    Public WithEvents txtvlRendimento As SUControls.SUMask
    Public WithEvents FraTipoImpressao As SUControls.SUFrame
    Public WithEvents optTipoImpressaoi1 As SUControls.SUOptionButton
    Public WithEvents optTipoImpressaoi0 As SUControls.SUOptionButton
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents chkFilial As SUControls.SUCheckBox
    Public WithEvents mskcdFilial As SUControls.SUMask
    Public WithEvents msknrVias As SUControls.SUMask
    Public WithEvents mskDtEmissao As SUControls.SUMask
    Public WithEvents mskAnoBase As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
