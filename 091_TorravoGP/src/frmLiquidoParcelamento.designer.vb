<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLiquidoParcelamento
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
      Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        '''''''''''''''
        ' MUITO CUIDADO NA EDIÇÃO!
        ' RISCO DE "STAND-ALONE"!
        '''''''''''''''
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim trgDataControl_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim trgDataControl_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgDataControl_Column12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim trgMovimento_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgMovimento_Column12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLiquidoParcelamento))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDados = New SUControls.SUFrame()
        Me.mskDataPagamentoAte = New SUControls.SUMask()
        Me.mskDataPagtoParcelado = New SUControls.SUMask()
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton()
        Me.cboLetra = New SUControls.SUComboBox()
        Me.mskCdBeneficiario = New SUControls.SUMask()
        Me.cmdDataLiquido = New SUControls.SUFocusButton()
        Me.txtcdParcela = New SUControls.SUMask()
        Me.mskDataPagamento = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.lblLetra = New SUControls.SULabel()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.pnlImprime = New SUControls.SUPictureBox()
        Me.mskDataFim = New SUControls.SUMask()
        Me.cmdLiquidoAte = New SUControls.SUFocusButton()
        Me.mskDataInicio = New SUControls.SUMask()
        Me.cmdLiquidoDe = New SUControls.SUFocusButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskDtRef = New SUControls.SUMask()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkGera = New SUControls.SUCheckBox()
        Me.chkSubstitui = New SUControls.SUCheckBox()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optVerba = New SUControls.SUOptionButton()
        Me.optValor = New SUControls.SUOptionButton()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cboSqHabilitacao = New SUControls.SUComboBox()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.lblTotalFuncionarios = New SUControls.SULabel()
        Me.lblNroDigitados = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.fraDados.SuspendLayout()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagtoParcelado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBeneficiario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdParcela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImprime.SuspendLayout()
        CType(Me.mskDataFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.mskDataPagamentoAte)
        Me.fraDados.Controls.Add(Me.mskDataPagtoParcelado)
        Me.fraDados.Controls.Add(Me.cmdDataLiquidoAte)
        Me.fraDados.Controls.Add(Me.cboLetra)
        Me.fraDados.Controls.Add(Me.mskCdBeneficiario)
        Me.fraDados.Controls.Add(Me.cmdDataLiquido)
        Me.fraDados.Controls.Add(Me.txtcdParcela)
        Me.fraDados.Controls.Add(Me.mskDataPagamento)
        Me.fraDados.Controls.Add(Me.mskSqContrato)
        Me.fraDados.Controls.Add(Me.txtNmFuncionario)
        Me.fraDados.Controls.Add(Me.txtCdMatricula)
        Me.fraDados.Controls.Add(Me.txtValor)
        Me.fraDados.Controls.Add(Me.lblLetra)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(5, 117)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(616, 166)
        Me.fraDados.TabIndex = 8
        Me.fraDados.TabStop = False
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.Caption = "Até:"
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.DateField
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(228, 12)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(131, 20)
        Me.mskDataPagamentoAte.TabIndex = 9
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.Date
        Me.mskDataPagamentoAte.Visible = False
        '
        'mskDataPagtoParcelado
        '
        Me.mskDataPagtoParcelado.Caption = "Data de Pagamento da Parcela:"
        Me.mskDataPagtoParcelado.ConsiderNullAsZero = False
        Me.mskDataPagtoParcelado.DataType = SUControls.SUMaskDataType.DateField
        Me.mskDataPagtoParcelado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagtoParcelado.HelpButton = True
        Me.mskDataPagtoParcelado.KeyPreview = True
        Me.mskDataPagtoParcelado.Location = New System.Drawing.Point(96, 38)
        Me.mskDataPagtoParcelado.Mask = "DD/MM/YYYY"
        Me.mskDataPagtoParcelado.Name = "mskDataPagtoParcelado"
        Me.mskDataPagtoParcelado.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDataPagtoParcelado.Size = New System.Drawing.Size(263, 20)
        Me.mskDataPagtoParcelado.TabIndex = 13
        Me.mskDataPagtoParcelado.Version = SUControls.SUMaskButton.Date
        Me.mskDataPagtoParcelado.Visible = False
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(359, 12)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 36
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        Me.cmdDataLiquidoAte.Visible = False
        '
        'cboLetra
        '
        Me.cboLetra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLetra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLetra.Location = New System.Drawing.Point(565, 34)
        Me.cboLetra.Name = "cboLetra"
        Me.cboLetra.Size = New System.Drawing.Size(39, 21)
        Me.cboLetra.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboLetra.TabIndex = 14
        Me.cboLetra.Visible = False
        '
        'mskCdBeneficiario
        '
        Me.mskCdBeneficiario.Caption = "Beneficiário:"
        Me.mskCdBeneficiario.ConsiderNullAsZero = False
        Me.mskCdBeneficiario.DataType = SUControls.SUMaskDataType.NumericField
        Me.mskCdBeneficiario.DescriptionLength = 20
        Me.mskCdBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBeneficiario.HelpButton = True
        Me.mskCdBeneficiario.KeyPreview = True
        Me.mskCdBeneficiario.Location = New System.Drawing.Point(265, 115)
        Me.mskCdBeneficiario.Mask = "###"
        Me.mskCdBeneficiario.Name = "mskCdBeneficiario"
        Me.mskCdBeneficiario.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdBeneficiario.Size = New System.Drawing.Size(343, 20)
        Me.mskCdBeneficiario.TabIndex = 29
        '
        'cmdDataLiquido
        '
        Me.cmdDataLiquido.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquido.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquido.Location = New System.Drawing.Point(208, 12)
        Me.cmdDataLiquido.Name = "cmdDataLiquido"
        Me.cmdDataLiquido.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquido.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquido.TabIndex = 37
        Me.cmdDataLiquido.TabStop = False
        Me.cmdDataLiquido.Text = "?"
        Me.cmdDataLiquido.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquido.UseVisualStyleBackColor = False
        Me.cmdDataLiquido.Visible = False
        '
        'txtcdParcela
        '
        Me.txtcdParcela.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtcdParcela.Caption = "Critério:"
        Me.txtcdParcela.ConsiderNullAsZero = False
        Me.txtcdParcela.DataType = SUControls.SUMaskDataType.NumericField
        Me.txtcdParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParcela.HelpButton = True
        Me.txtcdParcela.KeyPreview = True
        Me.txtcdParcela.Location = New System.Drawing.Point(512, 11)
        Me.txtcdParcela.Mask = "##0"
        Me.txtcdParcela.Name = "txtcdParcela"
        Me.txtcdParcela.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtcdParcela.Size = New System.Drawing.Size(101, 20)
        Me.txtcdParcela.TabIndex = 12
        Me.txtcdParcela.Visible = False
        '
        'mskDataPagamento
        '
        Me.mskDataPagamento.Caption = "Data de Pagto (de):"
        Me.mskDataPagamento.ConsiderNullAsZero = False
        Me.mskDataPagamento.DataType = SUControls.SUMaskDataType.DateField
        Me.mskDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamento.HelpButton = True
        Me.mskDataPagamento.KeyPreview = True
        Me.mskDataPagamento.Location = New System.Drawing.Point(2, 12)
        Me.mskDataPagamento.Mask = "DD/MM/YYYY"
        Me.mskDataPagamento.Name = "mskDataPagamento"
        Me.mskDataPagamento.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDataPagamento.Size = New System.Drawing.Size(207, 20)
        Me.mskDataPagamento.TabIndex = 8
        Me.mskDataPagamento.Version = SUControls.SUMaskButton.Date
        Me.mskDataPagamento.Visible = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.NumericField
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(165, 115)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 27
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(10, 85)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 16
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(2, 115)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 21
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValor.BackColor = System.Drawing.Color.White
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.NumericField
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(377, 11)
        Me.txtValor.Mask = "########0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtValor.Size = New System.Drawing.Size(134, 20)
        Me.txtValor.TabIndex = 11
        Me.txtValor.Visible = False
        '
        'lblLetra
        '
        Me.lblLetra.AutoSize = True
        Me.lblLetra.BackColor = System.Drawing.SystemColors.Control
        Me.lblLetra.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblLetra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLetra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLetra.Location = New System.Drawing.Point(380, 40)
        Me.lblLetra.Name = "lblLetra"
        Me.lblLetra.Size = New System.Drawing.Size(181, 13)
        Me.lblLetra.TabIndex = 38
        Me.lblLetra.Text = "Funcionários que iniciam com a letra:"
        Me.lblLetra.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblLetra.Visible = False
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.Grid
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        trgDataControl_Column1.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column1.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column1.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column1.Field = "cdMatricula"
        trgDataControl_Column1.Header = "Matrícula"
        trgDataControl_Column1.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column1.LeaveIfEmpty = True
        trgDataControl_Column1.LeaveIfZero = True
        trgDataControl_Column1.Length = 0
        trgDataControl_Column1.Mask = "#######"
        trgDataControl_Column1.Required = True
        trgDataControl_Column1.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column1.VListStyle = 0
        trgDataControl_Column1.Width = 12
        trgDataControl_Column1.ZeroIsValid = False
        trgDataControl_Column2.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column2.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column2.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column2.Field = "sqContrato"
        trgDataControl_Column2.Header = "Cont."
        trgDataControl_Column2.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column2.Length = 0
        trgDataControl_Column2.Mask = "##"
        trgDataControl_Column2.Required = True
        trgDataControl_Column2.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column2.VListStyle = 0
        trgDataControl_Column2.Width = 5
        trgDataControl_Column2.ZeroIsValid = False
        trgDataControl_Column3.Alignment = SUControls.SUGridAlignment.Left
        trgDataControl_Column3.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column3.Field = "cdBeneficiario"
        trgDataControl_Column3.Header = "Benef."
        trgDataControl_Column3.HeaderAlign = SUControls.SUGridAlignment.Left
        trgDataControl_Column3.Length = 2
        trgDataControl_Column3.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column3.VListStyle = 0
        trgDataControl_Column3.Width = 6
        trgDataControl_Column3.ZeroIsValid = False
        trgDataControl_Column4.Alignment = SUControls.SUGridAlignment.Left
        trgDataControl_Column4.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column4.Field = "nmFuncionario"
        trgDataControl_Column4.Header = "Nome"
        trgDataControl_Column4.HeaderAlign = SUControls.SUGridAlignment.Left
        trgDataControl_Column4.Length = 10
        trgDataControl_Column4.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column4.VListStyle = 0
        trgDataControl_Column4.Width = 30
        trgDataControl_Column4.ZeroIsValid = False
        trgDataControl_Column5.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column5.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column5.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column5.Field = "cdParcela"
        trgDataControl_Column5.Header = "Parcela"
        trgDataControl_Column5.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column5.LeaveIfEmpty = True
        trgDataControl_Column5.LeaveIfZero = True
        trgDataControl_Column5.Length = 0
        trgDataControl_Column5.Required = True
        trgDataControl_Column5.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column5.VListStyle = 0
        trgDataControl_Column5.Width = 6
        trgDataControl_Column5.ZeroIsValid = False
        trgDataControl_Column6.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column6.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column6.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column6.Field = "cdCriterio"
        trgDataControl_Column6.Header = "Critério"
        trgDataControl_Column6.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column6.Length = 0
        trgDataControl_Column6.Mask = "###0"
        trgDataControl_Column6.Required = True
        trgDataControl_Column6.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column6.VListStyle = 0
        trgDataControl_Column6.Width = 7
        trgDataControl_Column6.ZeroIsValid = False
        trgDataControl_Column7.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column7.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column7.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column7.Field = "vlSaldoAnterior"
        trgDataControl_Column7.Header = "Saldo Anterior"
        trgDataControl_Column7.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column7.Length = 0
        trgDataControl_Column7.Mask = "0.00"
        trgDataControl_Column7.Required = True
        trgDataControl_Column7.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column7.VListStyle = 0
        trgDataControl_Column7.Width = 18
        trgDataControl_Column7.ZeroIsValid = False
        trgDataControl_Column8.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column8.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column8.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column8.Field = "vlParcela"
        trgDataControl_Column8.Header = "Valor"
        trgDataControl_Column8.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column8.Length = 0
        trgDataControl_Column8.Mask = "0.00"
        trgDataControl_Column8.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column8.VListStyle = 0
        trgDataControl_Column8.Width = 18
        trgDataControl_Column8.ZeroIsValid = False
        trgDataControl_Column9.Alignment = SUControls.SUGridAlignment.Right
        trgDataControl_Column9.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column9.DataType = SUControls.SUGridColumnDataType.Numeric
        trgDataControl_Column9.Field = "vlSaldo"
        trgDataControl_Column9.Header = "Saldo"
        trgDataControl_Column9.HeaderAlign = SUControls.SUGridAlignment.Right
        trgDataControl_Column9.Length = 0
        trgDataControl_Column9.Mask = "0.00"
        trgDataControl_Column9.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column9.VListStyle = 0
        trgDataControl_Column9.Width = 18
        trgDataControl_Column9.ZeroIsValid = False
        trgDataControl_Column10.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column10.DataType = SUControls.SUGridColumnDataType.DateSlash
        trgDataControl_Column10.Field = "dtPagamento"
        trgDataControl_Column10.Header = "Data Pagamento"
        trgDataControl_Column10.Length = 10
        trgDataControl_Column10.Mask = "DD/MM/YYYY"
        trgDataControl_Column10.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column10.VListStyle = 0
        trgDataControl_Column10.Width = 17
        trgDataControl_Column10.ZeroIsValid = False
        trgDataControl_Column11.Alignment = SUControls.SUGridAlignment.Left
        trgDataControl_Column11.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column11.Field = "inPago"
        trgDataControl_Column11.Header = "Pago"
        trgDataControl_Column11.HeaderAlign = SUControls.SUGridAlignment.Left
        trgDataControl_Column11.Length = 3
        trgDataControl_Column11.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column11.VListStyle = 0
        trgDataControl_Column11.Width = 10
        trgDataControl_Column11.ZeroIsValid = False
        trgDataControl_Column12.Alignment = SUControls.SUGridAlignment.Left
        trgDataControl_Column12.ColumnType = SUControls.SUGridColumnType.Bound
        trgDataControl_Column12.Field = "dsCor"
        trgDataControl_Column12.Header = "Cor"
        trgDataControl_Column12.HeaderAlign = SUControls.SUGridAlignment.Left
        trgDataControl_Column12.Length = 0
        trgDataControl_Column12.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgDataControl_Column12.VListStyle = 0
        trgDataControl_Column12.Width = 7
        trgDataControl_Column12.ZeroIsValid = False
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column1)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column2)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column3)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column4)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column5)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column6)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column7)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column8)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column9)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column10)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column11)
        trgDataControl_Layout1.Columns.Add(trgDataControl_Column12)
        Me.trgDataControl.Layouts.Add(trgDataControl_Layout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.AfterSelected
        Me.trgDataControl.Location = New System.Drawing.Point(9, 174)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(599, 178)
        Me.trgDataControl.TabIndex = 17
        Me.trgDataControl.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(544, 275)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 10
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssTextAlignMiddleCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.Blue
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(256, 275)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundCustom
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 15
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'pnlImprime
        '
        Me.pnlImprime.BackColor = System.Drawing.Color.LightYellow
        Me.pnlImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlImprime.Controls.Add(Me.mskDataFim)
        Me.pnlImprime.Controls.Add(Me.cmdLiquidoAte)
        Me.pnlImprime.Controls.Add(Me.mskDataInicio)
        Me.pnlImprime.Controls.Add(Me.cmdLiquidoDe)
        Me.pnlImprime.Controls.Add(Me.cmdCancela)
        Me.pnlImprime.Controls.Add(Me.cmdOK)
        Me.pnlImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.Location = New System.Drawing.Point(502, 431)
        Me.pnlImprime.Name = "pnlImprime"
        Me.pnlImprime.Size = New System.Drawing.Size(627, 315)
        Me.pnlImprime.TabIndex = 22
        Me.pnlImprime.Visible = False
        '
        'mskDataFim
        '
        Me.mskDataFim.Caption = "Data Até:"
        Me.mskDataFim.ConsiderNullAsZero = False
        Me.mskDataFim.DataType = SUControls.SUMaskDataType.DateField
        Me.mskDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataFim.HelpButton = True
        Me.mskDataFim.HelpContextID = 193003
        Me.mskDataFim.KeyPreview = True
        Me.mskDataFim.Location = New System.Drawing.Point(276, 45)
        Me.mskDataFim.Mask = "DD/MM/YYYY"
        Me.mskDataFim.Name = "mskDataFim"
        Me.mskDataFim.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDataFim.Size = New System.Drawing.Size(159, 20)
        Me.mskDataFim.TabIndex = 22
        Me.mskDataFim.Version = SUControls.SUMaskButton.Date
        '
        'cmdLiquidoAte
        '
        Me.cmdLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLiquidoAte.HelpContextID = 193004
        Me.cmdLiquidoAte.Location = New System.Drawing.Point(435, 45)
        Me.cmdLiquidoAte.Name = "cmdLiquidoAte"
        Me.cmdLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdLiquidoAte.TabIndex = 28
        Me.cmdLiquidoAte.TabStop = False
        Me.cmdLiquidoAte.Text = "?"
        Me.cmdLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLiquidoAte.UseVisualStyleBackColor = False
        '
        'mskDataInicio
        '
        Me.mskDataInicio.Caption = "Data De:"
        Me.mskDataInicio.ConsiderNullAsZero = False
        Me.mskDataInicio.DataType = SUControls.SUMaskDataType.DateField
        Me.mskDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataInicio.HelpButton = True
        Me.mskDataInicio.HelpContextID = 193006
        Me.mskDataInicio.KeyPreview = True
        Me.mskDataInicio.Location = New System.Drawing.Point(45, 45)
        Me.mskDataInicio.Mask = "DD/MM/YYYY"
        Me.mskDataInicio.Name = "mskDataInicio"
        Me.mskDataInicio.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDataInicio.Size = New System.Drawing.Size(155, 20)
        Me.mskDataInicio.TabIndex = 30
        Me.mskDataInicio.Version = SUControls.SUMaskButton.Date
        '
        'cmdLiquidoDe
        '
        Me.cmdLiquidoDe.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLiquidoDe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLiquidoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLiquidoDe.HelpContextID = 193007
        Me.cmdLiquidoDe.Location = New System.Drawing.Point(201, 45)
        Me.cmdLiquidoDe.Name = "cmdLiquidoDe"
        Me.cmdLiquidoDe.Size = New System.Drawing.Size(17, 19)
        Me.cmdLiquidoDe.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdLiquidoDe.TabIndex = 33
        Me.cmdLiquidoDe.TabStop = False
        Me.cmdLiquidoDe.Text = "?"
        Me.cmdLiquidoDe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLiquidoDe.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 193008
        Me.cmdCancela.Location = New System.Drawing.Point(321, 117)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 34
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.HelpContextID = 193009
        Me.cmdOK.Location = New System.Drawing.Point(234, 117)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 35
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        trgMovimento_Column1.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column1.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column1.Editable = True
        trgMovimento_Column1.Header = "Matrícula"
        trgMovimento_Column1.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column1.Length = 0
        trgMovimento_Column1.Mask = "#####0-0"
        trgMovimento_Column1.Required = True
        trgMovimento_Column1.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column1.VListStyle = 0
        trgMovimento_Column1.Width = 10
        trgMovimento_Column1.ZeroIsValid = False
        trgMovimento_Column2.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column2.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column2.Editable = True
        trgMovimento_Column2.Header = "Cont"
        trgMovimento_Column2.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column2.Length = 0
        trgMovimento_Column2.Mask = "##"
        trgMovimento_Column2.Required = True
        trgMovimento_Column2.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column2.VListStyle = 0
        trgMovimento_Column2.Width = 5
        trgMovimento_Column2.ZeroIsValid = False
        trgMovimento_Column3.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column3.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column3.Editable = True
        trgMovimento_Column3.Header = "Benef."
        trgMovimento_Column3.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column3.Length = 0
        trgMovimento_Column3.Mask = "##0"
        trgMovimento_Column3.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column3.VListStyle = 0
        trgMovimento_Column3.Width = 6
        trgMovimento_Column3.ZeroIsValid = False
        trgMovimento_Column4.Alignment = SUControls.SUGridAlignment.Left
        trgMovimento_Column4.Header = "Nome"
        trgMovimento_Column4.HeaderAlign = SUControls.SUGridAlignment.Left
        trgMovimento_Column4.Length = 10
        trgMovimento_Column4.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column4.VListStyle = 0
        trgMovimento_Column4.Width = 30
        trgMovimento_Column4.ZeroIsValid = False
        trgMovimento_Column5.Alignment = SUControls.SUGridAlignment.Left
        trgMovimento_Column5.Header = "Parcela"
        trgMovimento_Column5.HeaderAlign = SUControls.SUGridAlignment.Left
        trgMovimento_Column5.Length = 0
        trgMovimento_Column5.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column5.VListStyle = 0
        trgMovimento_Column5.Width = 6
        trgMovimento_Column5.ZeroIsValid = False
        trgMovimento_Column6.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column6.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column6.Editable = True
        trgMovimento_Column6.Header = "Critério"
        trgMovimento_Column6.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column6.Length = 0
        trgMovimento_Column6.Mask = "###0"
        trgMovimento_Column6.Required = True
        trgMovimento_Column6.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column6.VListStyle = 0
        trgMovimento_Column6.Width = 7
        trgMovimento_Column6.ZeroIsValid = True
        trgMovimento_Column7.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column7.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column7.Header = "Saldo Anterior"
        trgMovimento_Column7.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column7.Length = 0
        trgMovimento_Column7.Mask = "#,##0.00"
        trgMovimento_Column7.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column7.VListStyle = 0
        trgMovimento_Column7.Width = 18
        trgMovimento_Column7.ZeroIsValid = False
        trgMovimento_Column8.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column8.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column8.Editable = True
        trgMovimento_Column8.Header = "Valor"
        trgMovimento_Column8.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column8.Length = 0
        trgMovimento_Column8.Mask = "#,##0.00"
        trgMovimento_Column8.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column8.ThousandDelimiter = True
        trgMovimento_Column8.VListStyle = 0
        trgMovimento_Column8.Width = 20
        trgMovimento_Column8.ZeroIsValid = False
        trgMovimento_Column9.Alignment = SUControls.SUGridAlignment.Right
        trgMovimento_Column9.DataType = SUControls.SUGridColumnDataType.Numeric
        trgMovimento_Column9.Editable = True
        trgMovimento_Column9.Header = "Saldo"
        trgMovimento_Column9.HeaderAlign = SUControls.SUGridAlignment.Right
        trgMovimento_Column9.Length = 0
        trgMovimento_Column9.Mask = "#,##0.00"
        trgMovimento_Column9.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column9.ThousandDelimiter = True
        trgMovimento_Column9.VListStyle = 0
        trgMovimento_Column9.Width = 18
        trgMovimento_Column9.ZeroIsValid = False
        trgMovimento_Column10.DataType = SUControls.SUGridColumnDataType.DateSlash
        trgMovimento_Column10.Editable = True
        trgMovimento_Column10.Header = "Data Pagamento"
        trgMovimento_Column10.Length = 10
        trgMovimento_Column10.Mask = "DD/MM/YYYY"
        trgMovimento_Column10.Required = True
        trgMovimento_Column10.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column10.VListStyle = 0
        trgMovimento_Column10.Width = 17
        trgMovimento_Column10.ZeroIsValid = False
        trgMovimento_Column11.Alignment = SUControls.SUGridAlignment.Left
        trgMovimento_Column11.Header = "Pago"
        trgMovimento_Column11.HeaderAlign = SUControls.SUGridAlignment.Left
        trgMovimento_Column11.Length = 3
        trgMovimento_Column11.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column11.VListStyle = 0
        trgMovimento_Column11.Width = 10
        trgMovimento_Column11.ZeroIsValid = False
        trgMovimento_Column12.Alignment = SUControls.SUGridAlignment.Left
        trgMovimento_Column12.Header = "Cor"
        trgMovimento_Column12.HeaderAlign = SUControls.SUGridAlignment.Left
        trgMovimento_Column12.Length = 0
        trgMovimento_Column12.Scrollbar = SUControls.SUGridScrollBar.[Default]
        trgMovimento_Column12.VListStyle = 0
        trgMovimento_Column12.Width = 7
        trgMovimento_Column12.ZeroIsValid = False
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column1)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column2)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column3)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column4)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column5)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column6)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column7)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column8)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column9)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column10)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column11)
        trgMovimento_Layout1.Columns.Add(trgMovimento_Column12)
        Me.trgMovimento.Layouts.Add(trgMovimento_Layout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.AfterSelected
        Me.trgMovimento.Location = New System.Drawing.Point(5, 174)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(616, 178)
        Me.trgMovimento.TabIndex = 31
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(204, 41)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(163, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskDtRef
        '
        Me.mskDtRef.Caption = "Data Ref.:"
        Me.mskDtRef.ConsiderNullAsZero = False
        Me.mskDtRef.DataType = SUControls.SUMaskDataType.DateField
        Me.mskDtRef.Enabled = False
        Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRef.KeyPreview = True
        Me.mskDtRef.Location = New System.Drawing.Point(-1, 42)
        Me.mskDtRef.Mask = "MM/YYYY"
        Me.mskDtRef.Name = "mskDtRef"
        Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDtRef.Size = New System.Drawing.Size(120, 20)
        Me.mskDtRef.TabIndex = 0
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkGera)
        Me.fraGera.Controls.Add(Me.chkSubstitui)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(344, 66)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(277, 40)
        Me.fraGera.TabIndex = 6
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        '
        'chkGera
        '
        Me.chkGera.BackColor = System.Drawing.SystemColors.Control
        Me.chkGera.Enabled = False
        Me.chkGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGera.Location = New System.Drawing.Point(42, 20)
        Me.chkGera.Name = "chkGera"
        Me.chkGera.Size = New System.Drawing.Size(76, 18)
        Me.chkGera.TabIndex = 6
        Me.chkGera.Text = "Ge&rar"
        Me.chkGera.UseVisualStyleBackColor = False
        '
        'chkSubstitui
        '
        Me.chkSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubstitui.Enabled = False
        Me.chkSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubstitui.Location = New System.Drawing.Point(126, 20)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(148, 18)
        Me.chkSubstitui.TabIndex = 7
        Me.chkSubstitui.Text = "Su&bstituir Movimento"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optVerba)
        Me.fraInformar.Controls.Add(Me.optValor)
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(5, 66)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(333, 40)
        Me.fraInformar.TabIndex = 3
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        '
        'optVerba
        '
        Me.optVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVerba.Location = New System.Drawing.Point(114, 19)
        Me.optVerba.Name = "optVerba"
        Me.optVerba.Size = New System.Drawing.Size(70, 18)
        Me.optVerba.TabIndex = 4
        Me.optVerba.Text = "Lo&te"
        Me.optVerba.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(192, 19)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(131, 18)
        Me.optValor.TabIndex = 5
        Me.optValor.Text = "Lote / Sele&ciona"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(9, 19)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(89, 18)
        Me.optMatricula.TabIndex = 3
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(630, 39)
        Me.sbbButtonBar.TabIndex = 39
        '
        'cboSqHabilitacao
        '
        Me.cboSqHabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqHabilitacao.Location = New System.Drawing.Point(396, 41)
        Me.cboSqHabilitacao.Name = "cboSqHabilitacao"
        Me.cboSqHabilitacao.Size = New System.Drawing.Size(50, 21)
        Me.cboSqHabilitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqHabilitacao.TabIndex = 2
        '
        'lblValorTotal
        '
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(374, 339)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(128, 18)
        Me.lblValorTotal.TabIndex = 40
        Me.lblValorTotal.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(322, 339)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(49, 18)
        Me.lblTotal.TabIndex = 41
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.Visible = False
        '
        'lblTotalFuncionarios
        '
        Me.lblTotalFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalFuncionarios.Location = New System.Drawing.Point(264, 339)
        Me.lblTotalFuncionarios.Name = "lblTotalFuncionarios"
        Me.lblTotalFuncionarios.Size = New System.Drawing.Size(76, 17)
        Me.lblTotalFuncionarios.TabIndex = 50
        Me.lblTotalFuncionarios.Visible = False
        '
        'lblNroDigitados
        '
        Me.lblNroDigitados.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroDigitados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroDigitados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNroDigitados.Location = New System.Drawing.Point(6, 339)
        Me.lblNroDigitados.Name = "lblNroDigitados"
        Me.lblNroDigitados.Size = New System.Drawing.Size(298, 18)
        Me.lblNroDigitados.TabIndex = 46
        Me.lblNroDigitados.Text = "Funcionários:"
        Me.lblNroDigitados.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(137, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Tipo Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(370, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Seq.:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLiquidoParcelamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(630, 361)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.pnlImprime)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.mskDtRef)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.cboSqHabilitacao)
        Me.Controls.Add(Me.lblValorTotal)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblTotalFuncionarios)
        Me.Controls.Add(Me.lblNroDigitados)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 193000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(375, 133)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLiquidoParcelamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Gera Parcelamento do Líquido"
        Me.fraDados.ResumeLayout(False)
        Me.fraDados.PerformLayout()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagtoParcelado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBeneficiario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdParcela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImprime.ResumeLayout(False)
        CType(Me.mskDataFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents mskDataPagamentoAte As SUControls.SUMask
    Public WithEvents mskDataPagtoParcelado As SUControls.SUMask
    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
    Public WithEvents cboLetra As SUControls.SUComboBox
    Public WithEvents mskCdBeneficiario As SUControls.SUMask
    Public WithEvents cmdDataLiquido As SUControls.SUFocusButton
    Public WithEvents txtcdParcela As SUControls.SUMask
    Public WithEvents mskDataPagamento As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents lblLetra As SUControls.SULabel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents pnlImprime As SUControls.SUPictureBox
    Public WithEvents mskDataFim As SUControls.SUMask
    Public WithEvents cmdLiquidoAte As SUControls.SUFocusButton
    Public WithEvents mskDataInicio As SUControls.SUMask
    Public WithEvents cmdLiquidoDe As SUControls.SUFocusButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskDtRef As SUControls.SUMask
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents chkGera As SUControls.SUCheckBox
    Public WithEvents chkSubstitui As SUControls.SUCheckBox
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optVerba As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboSqHabilitacao As SUControls.SUComboBox
    Public WithEvents lblValorTotal As SUControls.SULabel
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents lblTotalFuncionarios As SUControls.SULabel
    Public WithEvents lblNroDigitados As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
