<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMovimentoFuncao
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoFuncao))
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem38 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem39 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem40 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem41 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem42 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem43 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem44 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem45 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem46 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem47 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem48 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem49 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem50 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem51 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem52 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem53 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem54 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem55 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem56 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem57 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem58 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem59 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem60 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem61 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem62 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem63 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn55 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn56 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn57 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn58 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn59 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDados = New SUControls.SUFrame()
        Me.fraSelecao = New SUControls.SUFrameNoBorder()
        Me.cboPagamento = New SUControls.SUComboBox()
        Me.mskcdSit = New SUControls.SUMask()
        Me.mskCargo = New SUControls.SUMask()
        Me.mskMotivoSal = New SUControls.SUMask()
        Me.mskLocal = New SUControls.SUMask()
        Me.lblTipoPagto = New SUControls.SULabel()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.Label1_001 = New SUControls.SULabel()
        Me.LblNaOrgao = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.lbldsCargo = New SUControls.SULabel()
        Me.Label1_005 = New SUControls.SULabel()
        Me.lbldsFaixaSal = New SUControls.SULabel()
        Me.trgMovimentoFuncao = New SUControls.SUGrid()
        Me.trgMovimentoSeleciona = New SUControls.SUGrid()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkGera = New SUControls.SUCheckBox()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.optValor = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.fraDados.SuspendLayout()
        Me.fraSelecao.SuspendLayout()
        CType(Me.mskcdSit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMotivoSal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimentoFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimentoSeleciona, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'fraDados
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.fraSelecao)
        Me.fraDados.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.fraDados.Controls.Add(Me.mskSqContrato)
        Me.fraDados.Controls.Add(Me.txtNmFuncionario)
        Me.fraDados.Controls.Add(Me.txtCdMatricula)
        Me.fraDados.Controls.Add(Me.Label1_001)
        Me.fraDados.Controls.Add(Me.LblNaOrgao)
        Me.fraDados.Controls.Add(Me.Label1_003)
        Me.fraDados.Controls.Add(Me.lbldsCargo)
        Me.fraDados.Controls.Add(Me.Label1_005)
        Me.fraDados.Controls.Add(Me.lbldsFaixaSal)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(6, 93)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(685, 143)
        Me.fraDados.TabIndex = 1
        Me.fraDados.TabStop = False
        'fraSelecao
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.cboPagamento)
        Me.fraSelecao.Controls.Add(Me.mskcdSit)
        Me.fraSelecao.Controls.Add(Me.mskCargo)
        Me.fraSelecao.Controls.Add(Me.mskMotivoSal)
        Me.fraSelecao.Controls.Add(Me.mskLocal)
        Me.fraSelecao.Controls.Add(Me.lblTipoPagto)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraSelecao.Location = New System.Drawing.Point(563, 42)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(541, 121)
        Me.fraSelecao.TabIndex = 4
        Me.fraSelecao.Text = "Dados para Seleção:"
        'cboPagamento
        Me.cboPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPagamento.Location = New System.Drawing.Point(168, 55)
        Me.cboPagamento.Name = "cboPagamento"
        Me.cboPagamento.Size = New System.Drawing.Size(145, 21)
        Me.cboPagamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboPagamento.TabIndex = 6
        'mskcdSit
        Me.mskcdSit.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskcdSit.Caption = "Situação do Contrato:"
        Me.mskcdSit.ConsiderNullAsZero = False
        Me.mskcdSit.DataType = SUControls.SUMaskDataType.muTipoInteiro
        Me.mskcdSit.DescriptionLength = 35
        Me.mskcdSit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSit.HelpButton = True
        Me.mskcdSit.KeyPreview = True
        Me.mskcdSit.Location = New System.Drawing.Point(56, 13)
        Me.mskcdSit.Mask = "##0"
        Me.mskcdSit.Name = "mskcdSit"
        Me.mskcdSit.Scrollbars = SUControls.SUMaskScrollbars.muHBoth
        Me.mskcdSit.Size = New System.Drawing.Size(563, 20)
        Me.mskcdSit.TabIndex = 4
        'mskCargo
        Me.mskCargo.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskCargo.Caption = "Cargo:"
        Me.mskCargo.ConsiderNullAsZero = False
        Me.mskCargo.DataType = SUControls.SUMaskDataType.muTipoInteiro
        Me.mskCargo.DescriptionLength = 35
        Me.mskCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCargo.HelpButton = True
        Me.mskCargo.KeyPreview = True
        Me.mskCargo.Location = New System.Drawing.Point(128, 34)
        Me.mskCargo.Mask = "###0"
        Me.mskCargo.Name = "mskCargo"
        Me.mskCargo.Scrollbars = SUControls.SUMaskScrollbars.muHBoth
        Me.mskCargo.Size = New System.Drawing.Size(491, 20)
        Me.mskCargo.TabIndex = 5
        'mskMotivoSal
        Me.mskMotivoSal.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskMotivoSal.Caption = "Motivo:"
        Me.mskMotivoSal.ConsiderNullAsZero = False
        Me.mskMotivoSal.DataType = SUControls.SUMaskDataType.muTipoInteiro
        Me.mskMotivoSal.DescriptionLength = 35
        Me.mskMotivoSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMotivoSal.HelpButton = True
        Me.mskMotivoSal.KeyPreview = True
        Me.mskMotivoSal.Location = New System.Drawing.Point(124, 78)
        Me.mskMotivoSal.Mask = "###0"
        Me.mskMotivoSal.Name = "mskMotivoSal"
        Me.mskMotivoSal.Scrollbars = SUControls.SUMaskScrollbars.muHBoth
        Me.mskMotivoSal.Size = New System.Drawing.Size(495, 20)
        Me.mskMotivoSal.TabIndex = 7
        'mskLocal
        Me.mskLocal.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskLocal.Caption = "Local:"
        Me.mskLocal.ConsiderNullAsZero = False
        Me.mskLocal.DataType = SUControls.SUMaskDataType.muTipoInteiro
        Me.mskLocal.DescriptionLength = 35
        Me.mskLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLocal.HelpButton = True
        Me.mskLocal.KeyPreview = True
        Me.mskLocal.Location = New System.Drawing.Point(128, 100)
        Me.mskLocal.Mask = "###0"
        Me.mskLocal.Name = "mskLocal"
        Me.mskLocal.Scrollbars = SUControls.SUMaskScrollbars.muHBoth
        Me.mskLocal.Size = New System.Drawing.Size(491, 20)
        Me.mskLocal.TabIndex = 8
        'lblTipoPagto
        Me.lblTipoPagto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoPagto.Location = New System.Drawing.Point(58, 58)
        Me.lblTipoPagto.Name = "lblTipoPagto"
        Me.lblTipoPagto.Size = New System.Drawing.Size(109, 16)
        Me.lblTipoPagto.TabIndex = 38
        Me.lblTipoPagto.Text = "Tipo de Pagamento:"
        Me.lblTipoPagto.TextAlign = System.Drawing.ContentAlignment.TopRight
        'CmdBotaoConsultaEspecifica
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(345, 42)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 23
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        'mskSqContrato
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.muTipoInteiro
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(264, 42)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.muHBoth
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 3
        'txtNmFuncionario
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(87, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 1
        'txtCdMatricula
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(79, 42)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 2
        'Label1_001
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.ovTransparente
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(13, 75)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(113, 13)
        Me.Label1_001.TabIndex = 39
        Me.Label1_001.Text = "Lotação:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LblNaOrgao
        Me.LblNaOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.LblNaOrgao.BackStyle = VBLibrary.VB6BackStyleConstants.ovTransparente
        Me.LblNaOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNaOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNaOrgao.Location = New System.Drawing.Point(133, 75)
        Me.LblNaOrgao.Name = "LblNaOrgao"
        Me.LblNaOrgao.Size = New System.Drawing.Size(640, 14)
        Me.LblNaOrgao.TabIndex = 32
        'Label1_003
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.ovTransparente
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(13, 95)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(113, 13)
        Me.Label1_003.TabIndex = 27
        Me.Label1_003.Text = "Cargo/Função:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        'lbldsCargo
        Me.lbldsCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsCargo.BackStyle = VBLibrary.VB6BackStyleConstants.ovTransparente
        Me.lbldsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCargo.Location = New System.Drawing.Point(132, 97)
        Me.lbldsCargo.Name = "lbldsCargo"
        Me.lbldsCargo.Size = New System.Drawing.Size(641, 11)
        Me.lbldsCargo.TabIndex = 26
        'Label1_005
        Me.Label1_005.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_005.BackStyle = VBLibrary.VB6BackStyleConstants.ovTransparente
        Me.Label1_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_005.Location = New System.Drawing.Point(13, 114)
        Me.Label1_005.Name = "Label1_005"
        Me.Label1_005.Size = New System.Drawing.Size(113, 14)
        Me.Label1_005.TabIndex = 25
        Me.Label1_005.Text = "Faixa Salarial:"
        Me.Label1_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        'lbldsFaixaSal
        Me.lbldsFaixaSal.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFaixaSal.BackStyle = VBLibrary.VB6BackStyleConstants.ovTransparente
        Me.lbldsFaixaSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFaixaSal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFaixaSal.Location = New System.Drawing.Point(132, 116)
        Me.lbldsFaixaSal.Name = "lbldsFaixaSal"
        Me.lbldsFaixaSal.Size = New System.Drawing.Size(620, 12)
        Me.lbldsFaixaSal.TabIndex = 24
        'trgMovimentoFuncao
        Me.trgMovimentoFuncao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgMovimentoFuncao.AutoRedraw = True
        Me.trgMovimentoFuncao.Editable = True
        Me.trgMovimentoFuncao.ExtendLastColumn = False
        Me.trgMovimentoFuncao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimentoFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentoFuncao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Situação do Contrato"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = " "
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = " "
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = " "
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 20
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Matrícula do Titular"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "######-#"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = " "
        SUGridVListItem4.Text = "N"
        SUGridVListItem5.Data = " "
        SUGridVListItem5.Text = "O"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Contrato"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "##"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem6.Data = " "
        SUGridVListItem6.Text = "N"
        SUGridVListItem7.Data = " "
        SUGridVListItem7.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 9
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Nome do Titular"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem8.Data = " "
        SUGridVListItem8.Text = "A"
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 33
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Cargo"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem9.Data = " "
        SUGridVListItem9.Text = "N"
        SUGridVListItem10.Data = " "
        SUGridVListItem10.Text = "O"
        SUGridVListItem11.Data = " "
        SUGridVListItem11.Text = "S"
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VList.Add(SUGridVListItem10)
        SUGridColumn5.VList.Add(SUGridVListItem11)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 8
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 29
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem12.Data = " "
        SUGridVListItem12.Text = "A"
        SUGridVListItem13.Data = " "
        SUGridVListItem13.Text = "O"
        SUGridColumn6.VList.Add(SUGridVListItem12)
        SUGridColumn6.VList.Add(SUGridVListItem13)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 25
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Nível do Cargo"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "###"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem14.Data = " "
        SUGridVListItem14.Text = "N"
        SUGridVListItem15.Data = " "
        SUGridVListItem15.Text = "O"
        SUGridColumn7.VList.Add(SUGridVListItem14)
        SUGridColumn7.VList.Add(SUGridVListItem15)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 20
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Função"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn8.Length = 6
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem16.Data = " "
        SUGridVListItem16.Text = "A"
        SUGridColumn8.VList.Add(SUGridVListItem16)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 20
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Local"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "####"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem17.Data = " "
        SUGridVListItem17.Text = "N"
        SUGridVListItem18.Data = " "
        SUGridVListItem18.Text = "O"
        SUGridColumn9.VList.Add(SUGridVListItem17)
        SUGridColumn9.VList.Add(SUGridVListItem18)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 9
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Local do Contra Cheque"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "####"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem19.Data = " "
        SUGridVListItem19.Text = "N"
        SUGridVListItem20.Data = " "
        SUGridVListItem20.Text = "O"
        SUGridColumn10.VList.Add(SUGridVListItem19)
        SUGridColumn10.VList.Add(SUGridVListItem20)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 22
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Sequência da Vaga"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "###0"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem21.Data = " "
        SUGridVListItem21.Text = "N"
        SUGridColumn11.VList.Add(SUGridVListItem21)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 11
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Tipo de Pagamento"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn12.HelpButton = True
        SUGridColumn12.Length = 12
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem22.Data = "A"
        SUGridVListItem22.Text = ""
        SUGridVListItem23.Data = "M"
        SUGridVListItem23.Text = "Mensalista"
        SUGridVListItem24.Data = "D"
        SUGridVListItem24.Text = "Diarista"
        SUGridVListItem25.Data = "H"
        SUGridVListItem25.Text = "Horista"
        SUGridVListItem26.Data = "T "
        SUGridVListItem26.Text = "Tarefeiro"
        SUGridColumn12.VList.Add(SUGridVListItem22)
        SUGridColumn12.VList.Add(SUGridVListItem23)
        SUGridColumn12.VList.Add(SUGridVListItem24)
        SUGridColumn12.VList.Add(SUGridVListItem25)
        SUGridColumn12.VList.Add(SUGridVListItem26)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = 17
        SUGridColumn12.VListTranslate = True
        SUGridColumn12.VListType = SUControls.SUGridVListType.Text
        SUGridColumn12.Width = 18
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Motivo"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "##"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 7
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Estrutura"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn14.Length = 0
        SUGridColumn14.Mask = "####0"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 8
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Grupo"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "###0"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 8
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "Faixa"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "#0"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 8
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Faixa Limite"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "#0"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 12
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "Início"
        SUGridColumn18.Length = 10
        SUGridColumn18.Mask = "DD/MM/YYYY"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Fim"
        SUGridColumn19.Length = 10
        SUGridColumn19.Mask = "DD/MM/YYYY"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 14
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Ato Legal"
        SUGridColumn20.Length = 0
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem27.Data = " "
        SUGridVListItem27.Picture = CType(resources.GetObject("SuGridVListItem27.Picture"), System.Drawing.Image)
        SUGridVListItem27.Text = ""
        SUGridColumn20.VList.Add(SUGridVListItem27)
        SUGridColumn20.VListDefault = 1
        SUGridColumn20.VListStyle = 16
        SUGridColumn20.VListTranslate = True
        SUGridColumn20.Width = 12
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Avaliação"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn21.Length = 0
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem28.Data = "A"
        SUGridVListItem28.Text = ""
        SUGridVListItem29.Data = "S"
        SUGridVListItem29.Text = "Sim"
        SUGridVListItem30.Data = "N"
        SUGridVListItem30.Text = "Não"
        SUGridColumn21.VList.Add(SUGridVListItem28)
        SUGridColumn21.VList.Add(SUGridVListItem29)
        SUGridColumn21.VList.Add(SUGridVListItem30)
        SUGridColumn21.VListStyle = 17
        SUGridColumn21.VListTranslate = True
        SUGridColumn21.VListType = SUControls.SUGridVListType.Text
        SUGridColumn21.Width = 10
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "Tempo de Serviço.(Somente Base)"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem31.Data = "A"
        SUGridVListItem31.Text = ""
        SUGridVListItem32.Data = "S"
        SUGridVListItem32.Text = "Sim"
        SUGridVListItem33.Data = "N"
        SUGridVListItem33.Text = "Não"
        SUGridColumn22.VList.Add(SUGridVListItem31)
        SUGridColumn22.VList.Add(SUGridVListItem32)
        SUGridColumn22.VList.Add(SUGridVListItem33)
        SUGridColumn22.VListStyle = 17
        SUGridColumn22.VListTranslate = True
        SUGridColumn22.VListType = SUControls.SUGridVListType.Text
        SUGridColumn22.Width = 28
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "Tipo de Férias"
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn23.Length = 0
        SUGridColumn23.Mask = "#0"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn24.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "Vínculo Empregatício"
        SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn24.Length = 0
        SUGridColumn24.Mask = "#0"
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 20
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "Fundo de Previdência"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn25.Length = 0
        SUGridColumn25.Mask = "###0"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.Width = 25
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn26.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn26.Editable = True
        SUGridColumn26.Header = "Inscrição do Fundo de Previdência"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn26.Length = 0
        SUGridColumn26.Mask = "#############"
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn26.VListStyle = 0
        SUGridColumn26.Width = 33
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn27.Editable = True
        SUGridColumn27.Header = "Data Início Fundo"
        SUGridColumn27.Length = 10
        SUGridColumn27.Mask = "DD/MM/YYYY"
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn27.Visible = False
        SUGridColumn27.VListStyle = 0
        SUGridColumn27.Width = 17
        SUGridColumn27.ZeroIsValid = False
        SUGridColumn28.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn28.Editable = True
        SUGridColumn28.Header = "Data Fim Fundo Previdência"
        SUGridColumn28.Length = 10
        SUGridColumn28.Mask = "DD/MM/YYYY"
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn28.Visible = False
        SUGridColumn28.VListStyle = 0
        SUGridColumn28.Width = 26
        SUGridColumn28.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        GridLayout1.Columns.Add(SUGridColumn3)
        GridLayout1.Columns.Add(SUGridColumn4)
        GridLayout1.Columns.Add(SUGridColumn5)
        GridLayout1.Columns.Add(SUGridColumn6)
        GridLayout1.Columns.Add(SUGridColumn7)
        GridLayout1.Columns.Add(SUGridColumn8)
        GridLayout1.Columns.Add(SUGridColumn9)
        GridLayout1.Columns.Add(SUGridColumn10)
        GridLayout1.Columns.Add(SUGridColumn11)
        GridLayout1.Columns.Add(SUGridColumn12)
        GridLayout1.Columns.Add(SUGridColumn13)
        GridLayout1.Columns.Add(SUGridColumn14)
        GridLayout1.Columns.Add(SUGridColumn15)
        GridLayout1.Columns.Add(SUGridColumn16)
        GridLayout1.Columns.Add(SUGridColumn17)
        GridLayout1.Columns.Add(SUGridColumn18)
        GridLayout1.Columns.Add(SUGridColumn19)
        GridLayout1.Columns.Add(SUGridColumn20)
        GridLayout1.Columns.Add(SUGridColumn21)
        GridLayout1.Columns.Add(SUGridColumn22)
        GridLayout1.Columns.Add(SUGridColumn23)
        GridLayout1.Columns.Add(SUGridColumn24)
        GridLayout1.Columns.Add(SUGridColumn25)
        GridLayout1.Columns.Add(SUGridColumn26)
        GridLayout1.Columns.Add(SUGridColumn27)
        GridLayout1.Columns.Add(SUGridColumn28)
        Me.trgMovimentoFuncao.Layouts.Add(GridLayout1)
        Me.trgMovimentoFuncao.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgMovimentoFuncao.Location = New System.Drawing.Point(6, 245)
        Me.trgMovimentoFuncao.Name = "trgMovimentoFuncao"
        Me.trgMovimentoFuncao.RemoveEmptyRowOnExit = True
        Me.trgMovimentoFuncao.Size = New System.Drawing.Size(685, 146)
        Me.trgMovimentoFuncao.TabIndex = 10
        'trgMovimentoSeleciona
        Me.trgMovimentoSeleciona.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgMovimentoSeleciona.AutoRedraw = True
        Me.trgMovimentoSeleciona.Editable = True
        Me.trgMovimentoSeleciona.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimentoSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentoSeleciona.KeyPreview = True
        SUGridColumn29.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn29.Editable = True
        SUGridColumn29.Field = "CdMatricula"
        SUGridColumn29.Header = "Matrícula"
        SUGridColumn29.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn29.HelpButton = True
        SUGridColumn29.LeaveIfEmpty = True
        SUGridColumn29.LeaveIfZero = True
        SUGridColumn29.Length = 0
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn29.VListStyle = 0
        SUGridColumn29.Width = 14
        SUGridColumn29.ZeroIsValid = False
        SUGridColumn30.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn30.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn30.Editable = True
        SUGridColumn30.Field = "sqContrato"
        SUGridColumn30.Header = "Contrato"
        SUGridColumn30.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn30.HelpButton = True
        SUGridColumn30.Length = 0
        SUGridColumn30.Mask = "##"
        SUGridColumn30.Required = True
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn30.VListStyle = 0
        SUGridColumn30.Width = 10
        SUGridColumn30.ZeroIsValid = False
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn31.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn31.Editable = True
        SUGridColumn31.Field = "cdSitContrato"
        SUGridColumn31.Header = "Situação"
        SUGridColumn31.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn31.HelpButton = True
        SUGridColumn31.Length = 0
        SUGridColumn31.Mask = "##"
        SUGridColumn31.Required = True
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem34.Data = " "
        SUGridVListItem34.Text = "N"
        SUGridColumn31.VList.Add(SUGridVListItem34)
        SUGridColumn31.VListStyle = 0
        SUGridColumn31.Width = 8
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn32.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn32.Editable = True
        SUGridColumn32.Field = "cdMatriculaTitular"
        SUGridColumn32.Header = "Titular"
        SUGridColumn32.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn32.Length = 0
        SUGridColumn32.Mask = "######-0"
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem35.Data = " "
        SUGridVListItem35.Text = "N"
        SUGridColumn32.VList.Add(SUGridVListItem35)
        SUGridColumn32.VListDefault = 1
        SUGridColumn32.VListStyle = 0
        SUGridColumn32.Width = 14
        SUGridColumn32.ZeroIsValid = True
        SUGridColumn33.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn33.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn33.Editable = True
        SUGridColumn33.Field = "sqContratoTitular"
        SUGridColumn33.Header = "Contrato"
        SUGridColumn33.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn33.Length = 0
        SUGridColumn33.Mask = "##"
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem36.Data = " "
        SUGridVListItem36.Text = "N"
        SUGridVListItem37.Data = " "
        SUGridVListItem37.Text = "O"
        SUGridColumn33.VList.Add(SUGridVListItem36)
        SUGridColumn33.VList.Add(SUGridVListItem37)
        SUGridColumn33.VListDefault = 1
        SUGridColumn33.VListStyle = 0
        SUGridColumn33.Width = 12
        SUGridColumn33.ZeroIsValid = True
        SUGridColumn34.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn34.Field = "dsNomeTitular"
        SUGridColumn34.Header = "Nome do Titular"
        SUGridColumn34.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn34.Length = 0
        SUGridColumn34.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem38.Data = " "
        SUGridVListItem38.Text = "A"
        SUGridColumn34.VList.Add(SUGridVListItem38)
        SUGridColumn34.VListDefault = 1
        SUGridColumn34.VListStyle = 0
        SUGridColumn34.Width = 25
        SUGridColumn34.ZeroIsValid = False
        SUGridColumn35.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn35.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn35.Editable = True
        SUGridColumn35.Field = "cdFuncao"
        SUGridColumn35.Header = "Cargo"
        SUGridColumn35.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn35.Length = 0
        SUGridColumn35.Mask = "####"
        SUGridColumn35.Required = True
        SUGridColumn35.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem39.Data = " "
        SUGridVListItem39.Text = "N"
        SUGridVListItem40.Data = " "
        SUGridVListItem40.Text = "O"
        SUGridVListItem41.Data = " "
        SUGridVListItem41.Text = "S"
        SUGridColumn35.VList.Add(SUGridVListItem39)
        SUGridColumn35.VList.Add(SUGridVListItem40)
        SUGridColumn35.VList.Add(SUGridVListItem41)
        SUGridColumn35.VListDefault = 1
        SUGridColumn35.VListStyle = 0
        SUGridColumn35.Width = 8
        SUGridColumn35.ZeroIsValid = False
        SUGridColumn36.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn36.Field = "dsFuncao"
        SUGridColumn36.Header = "Descrição"
        SUGridColumn36.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn36.Length = 29
        SUGridColumn36.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem42.Data = " "
        SUGridVListItem42.Text = "A"
        SUGridVListItem43.Data = " "
        SUGridVListItem43.Text = "O"
        SUGridColumn36.VList.Add(SUGridVListItem42)
        SUGridColumn36.VList.Add(SUGridVListItem43)
        SUGridColumn36.VListDefault = 1
        SUGridColumn36.VListStyle = 0
        SUGridColumn36.Width = 25
        SUGridColumn36.ZeroIsValid = False
        SUGridColumn37.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn37.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn37.Editable = True
        SUGridColumn37.Field = "nrNivelCargo"
        SUGridColumn37.Header = "Nível do Cargo"
        SUGridColumn37.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn37.Length = 0
        SUGridColumn37.Mask = "###"
        SUGridColumn37.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem44.Data = " "
        SUGridVListItem44.Text = "N"
        SUGridVListItem45.Data = " "
        SUGridVListItem45.Text = "O"
        SUGridColumn37.VList.Add(SUGridVListItem44)
        SUGridColumn37.VList.Add(SUGridVListItem45)
        SUGridColumn37.VListDefault = 1
        SUGridColumn37.VListStyle = 0
        SUGridColumn37.Width = 20
        SUGridColumn37.ZeroIsValid = False
        SUGridColumn38.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn38.Editable = True
        SUGridColumn38.Field = "cdFuncaoCargo"
        SUGridColumn38.Header = "Função"
        SUGridColumn38.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn38.Length = 6
        SUGridColumn38.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem46.Data = " "
        SUGridVListItem46.Text = "A"
        SUGridColumn38.VList.Add(SUGridVListItem46)
        SUGridColumn38.VListDefault = 1
        SUGridColumn38.VListStyle = 0
        SUGridColumn38.Width = 20
        SUGridColumn38.ZeroIsValid = False
        SUGridColumn39.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn39.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn39.Editable = True
        SUGridColumn39.Field = "cdLocal"
        SUGridColumn39.Header = "Local"
        SUGridColumn39.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn39.Length = 0
        SUGridColumn39.Mask = "####"
        SUGridColumn39.Required = True
        SUGridColumn39.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem47.Data = " "
        SUGridVListItem47.Text = "N"
        SUGridVListItem48.Data = " "
        SUGridVListItem48.Text = "O"
        SUGridColumn39.VList.Add(SUGridVListItem47)
        SUGridColumn39.VList.Add(SUGridVListItem48)
        SUGridColumn39.VListDefault = 1
        SUGridColumn39.VListStyle = 0
        SUGridColumn39.Width = 9
        SUGridColumn39.ZeroIsValid = False
        SUGridColumn40.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn40.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn40.Editable = True
        SUGridColumn40.Field = "cdLocalCC"
        SUGridColumn40.Header = "Local do Contra Cheque"
        SUGridColumn40.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn40.Length = 0
        SUGridColumn40.Mask = "####"
        SUGridColumn40.Required = True
        SUGridColumn40.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem49.Data = " "
        SUGridVListItem49.Text = "N"
        SUGridVListItem50.Data = " "
        SUGridVListItem50.Text = "O"
        SUGridColumn40.VList.Add(SUGridVListItem49)
        SUGridColumn40.VList.Add(SUGridVListItem50)
        SUGridColumn40.VListDefault = 1
        SUGridColumn40.VListStyle = 0
        SUGridColumn40.Width = 22
        SUGridColumn40.ZeroIsValid = False
        SUGridColumn41.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn41.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn41.Editable = True
        SUGridColumn41.Field = "cdSeqVaga"
        SUGridColumn41.Header = "Sequência da Vaga"
        SUGridColumn41.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn41.Length = 0
        SUGridColumn41.Mask = "###"
        SUGridColumn41.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn41.Visible = False
        SUGridVListItem51.Data = " "
        SUGridVListItem51.Text = "N"
        SUGridColumn41.VList.Add(SUGridVListItem51)
        SUGridColumn41.VListDefault = 1
        SUGridColumn41.VListStyle = 0
        SUGridColumn41.Width = 11
        SUGridColumn41.ZeroIsValid = False
        SUGridColumn42.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn42.Editable = True
        SUGridColumn42.Field = "cdTpPgto"
        SUGridColumn42.Header = "Tipo de Pagamento"
        SUGridColumn42.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn42.HelpButton = True
        SUGridColumn42.Length = 12
        SUGridColumn42.Required = True
        SUGridColumn42.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem52.Data = "A"
        SUGridVListItem52.Text = ""
        SUGridVListItem53.Data = "M"
        SUGridVListItem53.Text = "Mensalistas"
        SUGridVListItem54.Data = "D"
        SUGridVListItem54.Text = "Diarista"
        SUGridVListItem55.Data = "H"
        SUGridVListItem55.Text = "Horista"
        SUGridVListItem56.Data = "T"
        SUGridVListItem56.Text = "Tarefeiro"
        SUGridColumn42.VList.Add(SUGridVListItem52)
        SUGridColumn42.VList.Add(SUGridVListItem53)
        SUGridColumn42.VList.Add(SUGridVListItem54)
        SUGridColumn42.VList.Add(SUGridVListItem55)
        SUGridColumn42.VList.Add(SUGridVListItem56)
        SUGridColumn42.VListDefault = 1
        SUGridColumn42.VListStyle = 17
        SUGridColumn42.VListTranslate = True
        SUGridColumn42.VListType = SUControls.SUGridVListType.Text
        SUGridColumn42.Width = 18
        SUGridColumn42.ZeroIsValid = False
        SUGridColumn43.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn43.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn43.Editable = True
        SUGridColumn43.Field = "cdMotivo"
        SUGridColumn43.Header = "Motivo"
        SUGridColumn43.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn43.Length = 0
        SUGridColumn43.Mask = "##"
        SUGridColumn43.Required = True
        SUGridColumn43.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn43.VListStyle = 0
        SUGridColumn43.Width = 7
        SUGridColumn43.ZeroIsValid = False
        SUGridColumn44.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn44.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn44.Editable = True
        SUGridColumn44.Field = "cdEstruturaSalarial"
        SUGridColumn44.Header = "Estrutura"
        SUGridColumn44.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn44.Length = 0
        SUGridColumn44.Mask = "####0"
        SUGridColumn44.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn44.VListStyle = 0
        SUGridColumn44.Width = 8
        SUGridColumn44.ZeroIsValid = False
        SUGridColumn45.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn45.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn45.Editable = True
        SUGridColumn45.Field = "cdGrupoFaixaSalarial"
        SUGridColumn45.Header = "Grupo"
        SUGridColumn45.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn45.Length = 0
        SUGridColumn45.Mask = "###0"
        SUGridColumn45.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn45.VListStyle = 0
        SUGridColumn45.Width = 8
        SUGridColumn45.ZeroIsValid = False
        SUGridColumn46.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn46.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn46.Editable = True
        SUGridColumn46.Field = "nrSequenciaFaixa"
        SUGridColumn46.Header = "Faixa"
        SUGridColumn46.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn46.Length = 0
        SUGridColumn46.Mask = "#0"
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn46.VListStyle = 0
        SUGridColumn46.Width = 8
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn47.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn47.Editable = True
        SUGridColumn47.Field = "nrSequenciaFaixaLimite"
        SUGridColumn47.Header = "Faixa Limite"
        SUGridColumn47.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn47.Length = 0
        SUGridColumn47.Mask = "#0"
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn47.VListStyle = 0
        SUGridColumn47.Width = 12
        SUGridColumn47.ZeroIsValid = False
        SUGridColumn48.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn48.Editable = True
        SUGridColumn48.Field = "dtInicio"
        SUGridColumn48.Header = "Início"
        SUGridColumn48.Length = 10
        SUGridColumn48.Mask = "DD/MM/YYYY"
        SUGridColumn48.Required = True
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn48.VListStyle = 0
        SUGridColumn48.ZeroIsValid = False
        SUGridColumn49.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn49.Editable = True
        SUGridColumn49.Field = "DtFim"
        SUGridColumn49.Header = "Fim"
        SUGridColumn49.Length = 10
        SUGridColumn49.Mask = "DD/MM/YYYY"
        SUGridColumn49.Required = True
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn49.VListStyle = 0
        SUGridColumn49.Width = 14
        SUGridColumn49.ZeroIsValid = False
        SUGridColumn50.Editable = True
        SUGridColumn50.Field = "dsAtoLegal"
        SUGridColumn50.Header = "Ato Legal"
        SUGridColumn50.Length = 0
        SUGridColumn50.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem57.Data = " "
        SUGridVListItem57.Picture = CType(resources.GetObject("SuGridVListItem57.Picture"), System.Drawing.Image)
        SUGridVListItem57.Text = ""
        SUGridColumn50.VList.Add(SUGridVListItem57)
        SUGridColumn50.VListStyle = 16
        SUGridColumn50.VListTranslate = True
        SUGridColumn50.Width = 12
        SUGridColumn50.ZeroIsValid = False
        SUGridColumn51.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn51.Editable = True
        SUGridColumn51.Field = "inAvaliacao"
        SUGridColumn51.Header = "Avaliação"
        SUGridColumn51.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn51.Length = 0
        SUGridColumn51.Required = True
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem58.Data = "A"
        SUGridVListItem58.Text = ""
        SUGridVListItem59.Data = "S"
        SUGridVListItem59.Text = "Sim"
        SUGridVListItem60.Data = "N"
        SUGridVListItem60.Text = "Não"
        SUGridColumn51.VList.Add(SUGridVListItem58)
        SUGridColumn51.VList.Add(SUGridVListItem59)
        SUGridColumn51.VList.Add(SUGridVListItem60)
        SUGridColumn51.VListStyle = 17
        SUGridColumn51.VListTranslate = True
        SUGridColumn51.VListType = SUControls.SUGridVListType.Text
        SUGridColumn51.Width = 10
        SUGridColumn51.ZeroIsValid = False
        SUGridColumn52.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn52.Editable = True
        SUGridColumn52.Header = "Calculado"
        SUGridColumn52.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn52.Visible = False
        SUGridColumn52.VListStyle = 0
        SUGridColumn52.Width = 11
        SUGridColumn52.ZeroIsValid = False
        SUGridColumn53.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn53.Editable = True
        SUGridColumn53.Header = "Tempo de Serviço.(Somente Base)"
        SUGridColumn53.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem61.Data = "A"
        SUGridVListItem61.Text = ""
        SUGridVListItem62.Data = "S"
        SUGridVListItem62.Text = "Sim"
        SUGridVListItem63.Data = "N"
        SUGridVListItem63.Text = "Não"
        SUGridColumn53.VList.Add(SUGridVListItem61)
        SUGridColumn53.VList.Add(SUGridVListItem62)
        SUGridColumn53.VList.Add(SUGridVListItem63)
        SUGridColumn53.VListStyle = 17
        SUGridColumn53.VListTranslate = True
        SUGridColumn53.VListType = SUControls.SUGridVListType.Text
        SUGridColumn53.Width = 28
        SUGridColumn53.ZeroIsValid = False
        SUGridColumn54.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn54.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn54.Editable = True
        SUGridColumn54.Header = "Tipo de Férias"
        SUGridColumn54.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn54.Length = 0
        SUGridColumn54.Mask = "##0"
        SUGridColumn54.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn54.VListStyle = 0
        SUGridColumn54.ZeroIsValid = False
        SUGridColumn55.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn55.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn55.Editable = True
        SUGridColumn55.Header = "Vínculo Empregatício"
        SUGridColumn55.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn55.Length = 0
        SUGridColumn55.Mask = "#0"
        SUGridColumn55.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn55.VListStyle = 0
        SUGridColumn55.Width = 20
        SUGridColumn55.ZeroIsValid = False
        SUGridColumn56.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn56.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn56.Editable = True
        SUGridColumn56.Header = "Fundo de Previdência"
        SUGridColumn56.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn56.Length = 0
        SUGridColumn56.Mask = "###0"
        SUGridColumn56.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn56.VListStyle = 0
        SUGridColumn56.Width = 20
        SUGridColumn56.ZeroIsValid = False
        SUGridColumn57.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn57.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn57.Editable = True
        SUGridColumn57.Header = "Inscrição do Fundo"
        SUGridColumn57.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn57.Length = 0
        SUGridColumn57.Mask = "#############"
        SUGridColumn57.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn57.VListStyle = 0
        SUGridColumn57.Width = 20
        SUGridColumn57.ZeroIsValid = False
        SUGridColumn58.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn58.Editable = True
        SUGridColumn58.Header = "Data de Início Fundo"
        SUGridColumn58.Length = 10
        SUGridColumn58.Mask = "DD/MM/YYYY"
        SUGridColumn58.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn58.Visible = False
        SUGridColumn58.VListStyle = 0
        SUGridColumn58.Width = 25
        SUGridColumn58.ZeroIsValid = False
        SUGridColumn59.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn59.Editable = True
        SUGridColumn59.Header = "Data Fim Fundo"
        SUGridColumn59.Length = 10
        SUGridColumn59.Mask = "DD/MM/YYYY"
        SUGridColumn59.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn59.Visible = False
        SUGridColumn59.VListStyle = 0
        SUGridColumn59.Width = 25
        SUGridColumn59.ZeroIsValid = False
        GridLayout2.Columns.Add(SUGridColumn29)
        GridLayout2.Columns.Add(SUGridColumn30)
        GridLayout2.Columns.Add(SUGridColumn31)
        GridLayout2.Columns.Add(SUGridColumn32)
        GridLayout2.Columns.Add(SUGridColumn33)
        GridLayout2.Columns.Add(SUGridColumn34)
        GridLayout2.Columns.Add(SUGridColumn35)
        GridLayout2.Columns.Add(SUGridColumn36)
        GridLayout2.Columns.Add(SUGridColumn37)
        GridLayout2.Columns.Add(SUGridColumn38)
        GridLayout2.Columns.Add(SUGridColumn39)
        GridLayout2.Columns.Add(SUGridColumn40)
        GridLayout2.Columns.Add(SUGridColumn41)
        GridLayout2.Columns.Add(SUGridColumn42)
        GridLayout2.Columns.Add(SUGridColumn43)
        GridLayout2.Columns.Add(SUGridColumn44)
        GridLayout2.Columns.Add(SUGridColumn45)
        GridLayout2.Columns.Add(SUGridColumn46)
        GridLayout2.Columns.Add(SUGridColumn47)
        GridLayout2.Columns.Add(SUGridColumn48)
        GridLayout2.Columns.Add(SUGridColumn49)
        GridLayout2.Columns.Add(SUGridColumn50)
        GridLayout2.Columns.Add(SUGridColumn51)
        GridLayout2.Columns.Add(SUGridColumn52)
        GridLayout2.Columns.Add(SUGridColumn53)
        GridLayout2.Columns.Add(SUGridColumn54)
        GridLayout2.Columns.Add(SUGridColumn55)
        GridLayout2.Columns.Add(SUGridColumn56)
        GridLayout2.Columns.Add(SUGridColumn57)
        GridLayout2.Columns.Add(SUGridColumn58)
        GridLayout2.Columns.Add(SUGridColumn59)
        Me.trgMovimentoSeleciona.Layouts.Add(GridLayout2)
        Me.trgMovimentoSeleciona.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgMovimentoSeleciona.Location = New System.Drawing.Point(6, 245)
        Me.trgMovimentoSeleciona.Name = "trgMovimentoSeleciona"
        Me.trgMovimentoSeleciona.RemoveEmptyRowOnExit = True
        Me.trgMovimentoSeleciona.Size = New System.Drawing.Size(685, 146)
        Me.trgMovimentoSeleciona.TabIndex = 9
        'fraGera
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkGera)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(340, 40)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(231, 45)
        Me.fraGera.TabIndex = 28
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        'chkGera
        Me.chkGera.BackColor = System.Drawing.SystemColors.Control
        Me.chkGera.Enabled = False
        Me.chkGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGera.Location = New System.Drawing.Point(34, 21)
        Me.chkGera.Name = "chkGera"
        Me.chkGera.Size = New System.Drawing.Size(124, 18)
        Me.chkGera.TabIndex = 29
        Me.chkGera.Text = "Ger&ar"
        Me.chkGera.UseVisualStyleBackColor = False
        'fraInformar
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Controls.Add(Me.optValor)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(4, 41)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(333, 45)
        Me.fraInformar.TabIndex = 0
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        'optMatricula
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(9, 20)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(77, 18)
        Me.optMatricula.TabIndex = 0
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        'optValor
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(91, 20)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(115, 18)
        Me.optValor.TabIndex = 13
        Me.optValor.Text = "Seleci&ona"
        Me.optValor.UseVisualStyleBackColor = False
        'sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "S"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SUButtonBarButton4.Text = "Seleciona"
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(700, 39)
        Me.sbbButtonBar.TabIndex = 11
        'pnlAviso
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.ovFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNoFlood
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(197, 329)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 30
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        'cmdCancelaProcesso
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(487, 327)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 31
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        'frmMovimentoFuncao
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(700, 409)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.trgMovimentoFuncao)
        Me.Controls.Add(Me.trgMovimentoSeleciona)
        Me.HelpContextID = 32000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(203, 149)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoFuncao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Movimento de Contrato"
        Me.fraDados.ResumeLayout(False)
        Me.fraSelecao.ResumeLayout(False)
        CType(Me.mskcdSit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMotivoSal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimentoFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimentoSeleciona, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents fraSelecao As SUControls.SUFrameNoBorder
    Public WithEvents cboPagamento As SUControls.SUComboBox
    Public WithEvents mskcdSit As SUControls.SUMask
    Public WithEvents mskCargo As SUControls.SUMask
    Public WithEvents mskMotivoSal As SUControls.SUMask
    Public WithEvents mskLocal As SUControls.SUMask
    Public WithEvents lblTipoPagto As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents LblNaOrgao As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents lbldsCargo As SUControls.SULabel
    Public WithEvents Label1_005 As SUControls.SULabel
    Public WithEvents lbldsFaixaSal As SUControls.SULabel
    Public WithEvents trgMovimentoFuncao As SUControls.SUGrid
    Public WithEvents trgMovimentoSeleciona As SUControls.SUGrid
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents chkGera As SUControls.SUCheckBox
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
End Class
