<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoFixo
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoFixo))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.mskDtMov = New SUControls.SUMask()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkSituacao = New SUControls.SUCheckBox()
        Me.chkOcorrencia = New SUControls.SUCheckBox()
        Me.chkValor = New SUControls.SUCheckBox()
        Me.chkGera = New SUControls.SUCheckBox()
        Me.chkSubstitui = New SUControls.SUCheckBox()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.optValor = New SUControls.SUOptionButton()
        Me.optVerba = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDados = New SUControls.SUFrame()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.chkTodasVerbas = New SUControls.SUCheckBox()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtValorAte = New SUControls.SUMask()
        Me.txtValorDe = New SUControls.SUMask()
        Me.mskdtInicioMovto = New SUControls.SUMask()
        Me.msknrOcorrencia = New SUControls.SUMask()
        Me.mskDtInicioValidade = New SUControls.SUMask()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.lbSituacao = New SUControls.SULabel()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.lblNmFuncionario = New SUControls.SULabel()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.pnlImprime = New SUControls.SUPictureBox()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.chkSuspenso = New SUControls.SUCheckBox()
        Me.chkDataInicio = New SUControls.SUCheckBox()
        Me.chkConsideraValor = New SUControls.SUCheckBox()
        Me.txtIntervaloDe = New SUControls.SUMask()
        Me.txtIntervaloAte = New SUControls.SUMask()
        Me.mskDataAte = New SUControls.SUMask()
        Me.mskDataDe = New SUControls.SUMask()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.trgDataControl = New SUControls.SUGrid()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioMovto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcorrencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImprime.SuspendLayout()
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Data de Início de Validade:"
        Me.mskDtMov.ConsiderNullAsZero = False
        Me.mskDtMov.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.HelpButton = True
        Me.mskDtMov.KeyPreview = True
        Me.mskDtMov.Location = New System.Drawing.Point(6, 37)
        Me.mskDtMov.Mask = "MM/YYYY"
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtMov.Size = New System.Drawing.Size(219, 20)
        Me.mskDtMov.TabIndex = 0
        Me.mskDtMov.Version = CType(1, SUControls.SUMaskButton)
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.pnlAviso.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(279, 187)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 16
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(569, 187)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 21
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkSituacao)
        Me.fraGera.Controls.Add(Me.chkOcorrencia)
        Me.fraGera.Controls.Add(Me.chkValor)
        Me.fraGera.Controls.Add(Me.chkGera)
        Me.fraGera.Controls.Add(Me.chkSubstitui)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(440, 36)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(304, 52)
        Me.fraGera.TabIndex = 5
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        '
        'chkSituacao
        '
        Me.chkSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSituacao.Location = New System.Drawing.Point(213, 16)
        Me.chkSituacao.Name = "chkSituacao"
        Me.chkSituacao.Size = New System.Drawing.Size(72, 18)
        Me.chkSituacao.TabIndex = 10
        Me.chkSituacao.Text = "Si&tuação"
        Me.chkSituacao.UseVisualStyleBackColor = False
        '
        'chkOcorrencia
        '
        Me.chkOcorrencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOcorrencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOcorrencia.Location = New System.Drawing.Point(131, 16)
        Me.chkOcorrencia.Name = "chkOcorrencia"
        Me.chkOcorrencia.Size = New System.Drawing.Size(85, 18)
        Me.chkOcorrencia.TabIndex = 8
        Me.chkOcorrencia.Text = "Ocorrê&ncia"
        Me.chkOcorrencia.UseVisualStyleBackColor = False
        '
        'chkValor
        '
        Me.chkValor.BackColor = System.Drawing.SystemColors.Control
        Me.chkValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValor.Location = New System.Drawing.Point(131, 32)
        Me.chkValor.Name = "chkValor"
        Me.chkValor.Size = New System.Drawing.Size(59, 18)
        Me.chkValor.TabIndex = 9
        Me.chkValor.Text = "Val&or"
        Me.chkValor.UseVisualStyleBackColor = False
        '
        'chkGera
        '
        Me.chkGera.BackColor = System.Drawing.SystemColors.Control
        Me.chkGera.Enabled = False
        Me.chkGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGera.Location = New System.Drawing.Point(8, 16)
        Me.chkGera.Name = "chkGera"
        Me.chkGera.Size = New System.Drawing.Size(64, 18)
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
        Me.chkSubstitui.Location = New System.Drawing.Point(8, 32)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(148, 18)
        Me.chkSubstitui.TabIndex = 7
        Me.chkSubstitui.Text = "S&ubstitui Movimento"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Controls.Add(Me.optValor)
        Me.fraInformar.Controls.Add(Me.optVerba)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(2, 55)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(433, 33)
        Me.fraInformar.TabIndex = 1
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(100, 9)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(70, 18)
        Me.optMatricula.TabIndex = 2
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(314, 9)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(113, 18)
        Me.optValor.TabIndex = 4
        Me.optValor.Text = "Ver&ba/Seleciona"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'optVerba
        '
        Me.optVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVerba.Location = New System.Drawing.Point(220, 9)
        Me.optVerba.Name = "optVerba"
        Me.optVerba.Size = New System.Drawing.Size(63, 18)
        Me.optVerba.TabIndex = 3
        Me.optVerba.Text = "V&erba"
        Me.optVerba.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "G"
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton1.AccessKey = "L"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(885, 39)
        Me.sbbButtonBar.TabIndex = 36
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.cboSituacao)
        Me.fraDados.Controls.Add(Me.cmdAtoLegal)
        Me.fraDados.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.fraDados.Controls.Add(Me.chkTodasVerbas)
        Me.fraDados.Controls.Add(Me.mskSqContrato)
        Me.fraDados.Controls.Add(Me.txtCdMatricula)
        Me.fraDados.Controls.Add(Me.txtValorAte)
        Me.fraDados.Controls.Add(Me.txtValorDe)
        Me.fraDados.Controls.Add(Me.mskdtInicioMovto)
        Me.fraDados.Controls.Add(Me.msknrOcorrencia)
        Me.fraDados.Controls.Add(Me.mskDtInicioValidade)
        Me.fraDados.Controls.Add(Me.mskcdVerba)
        Me.fraDados.Controls.Add(Me.txtNmFuncionario)
        Me.fraDados.Controls.Add(Me.txtValor)
        Me.fraDados.Controls.Add(Me.lbSituacao)
        Me.fraDados.Controls.Add(Me.LabelMatricula_000)
        Me.fraDados.Controls.Add(Me.LabelPessoa_053)
        Me.fraDados.Controls.Add(Me.lblNmFuncionario)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(3, 90)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(741, 67)
        Me.fraDados.TabIndex = 11
        Me.fraDados.TabStop = False
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(464, 33)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(121, 21)
        Me.cboSituacao.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboSituacao.TabIndex = 50
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(591, 30)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(101, 24)
        Me.cmdAtoLegal.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdAtoLegal.TabIndex = 38
        Me.cmdAtoLegal.TabStop = False
        Me.cmdAtoLegal.Text = "&Ato Benefício"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        Me.cmdAtoLegal.Visible = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(253, 33)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
        Me.CmdBotaoConsultaEspecifica.TabIndex = 37
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'chkTodasVerbas
        '
        Me.chkTodasVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodasVerbas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTodasVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodasVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodasVerbas.Location = New System.Drawing.Point(551, 15)
        Me.chkTodasVerbas.Name = "chkTodasVerbas"
        Me.chkTodasVerbas.Size = New System.Drawing.Size(184, 18)
        Me.chkTodasVerbas.TabIndex = 53
        Me.chkTodasVerbas.Text = "Mostra Verba com Data &Vencida"
        Me.chkTodasVerbas.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(173, 33)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskSqContrato.Size = New System.Drawing.Size(74, 20)
        Me.mskSqContrato.TabIndex = 14
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(5, 34)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 13
        '
        'txtValorAte
        '
        Me.txtValorAte.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtValorAte.Caption = "Valor Até:"
        Me.txtValorAte.ConsiderNullAsZero = False
        Me.txtValorAte.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtValorAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorAte.KeyPreview = True
        Me.txtValorAte.Location = New System.Drawing.Point(464, 10)
        Me.txtValorAte.Mask = "############0,00"
        Me.txtValorAte.Name = "txtValorAte"
        Me.txtValorAte.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtValorAte.Size = New System.Drawing.Size(150, 20)
        Me.txtValorAte.TabIndex = 18
        Me.txtValorAte.Visible = False
        '
        'txtValorDe
        '
        Me.txtValorDe.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtValorDe.Caption = "Valor De:"
        Me.txtValorDe.ConsiderNullAsZero = False
        Me.txtValorDe.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtValorDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDe.KeyPreview = True
        Me.txtValorDe.Location = New System.Drawing.Point(324, 10)
        Me.txtValorDe.Mask = "############0,00"
        Me.txtValorDe.Name = "txtValorDe"
        Me.txtValorDe.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtValorDe.Size = New System.Drawing.Size(133, 20)
        Me.txtValorDe.TabIndex = 17
        Me.txtValorDe.Visible = False
        '
        'mskdtInicioMovto
        '
        Me.mskdtInicioMovto.Caption = "Inicia em:"
        Me.mskdtInicioMovto.ConsiderNullAsZero = False
        Me.mskdtInicioMovto.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtInicioMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioMovto.HelpButton = True
        Me.mskdtInicioMovto.KeyPreview = True
        Me.mskdtInicioMovto.Location = New System.Drawing.Point(368, 54)
        Me.mskdtInicioMovto.Mask = "MM/YYYY"
        Me.mskdtInicioMovto.Name = "mskdtInicioMovto"
        Me.mskdtInicioMovto.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtInicioMovto.Size = New System.Drawing.Size(136, 20)
        Me.mskdtInicioMovto.TabIndex = 20
        Me.mskdtInicioMovto.Version = CType(1, SUControls.SUMaskButton)
        '
        'msknrOcorrencia
        '
        Me.msknrOcorrencia.Caption = "Ocorrência:"
        Me.msknrOcorrencia.ConsiderNullAsZero = False
        Me.msknrOcorrencia.DataType = CType(1, SUControls.SUMaskDataType)
        Me.msknrOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcorrencia.KeyPreview = True
        Me.msknrOcorrencia.Location = New System.Drawing.Point(322, 33)
        Me.msknrOcorrencia.Mask = "##0"
        Me.msknrOcorrencia.Name = "msknrOcorrencia"
        Me.msknrOcorrencia.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.msknrOcorrencia.Size = New System.Drawing.Size(90, 20)
        Me.msknrOcorrencia.TabIndex = 23
        '
        'mskDtInicioValidade
        '
        Me.mskDtInicioValidade.Caption = "Validade:"
        Me.mskDtInicioValidade.ConsiderNullAsZero = False
        Me.mskDtInicioValidade.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidade.HelpButton = True
        Me.mskDtInicioValidade.KeyPreview = True
        Me.mskDtInicioValidade.Location = New System.Drawing.Point(167, 33)
        Me.mskDtInicioValidade.Mask = "DD/MM/YYYY"
        Me.mskDtInicioValidade.Name = "mskDtInicioValidade"
        Me.mskDtInicioValidade.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtInicioValidade.Size = New System.Drawing.Size(152, 20)
        Me.mskDtInicioValidade.TabIndex = 22
        Me.mskDtInicioValidade.Version = CType(1, SUControls.SUMaskButton)
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(16, 52)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdVerba.Size = New System.Drawing.Size(98, 20)
        Me.mskcdVerba.TabIndex = 15
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(13, 10)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(457, 20)
        Me.txtNmFuncionario.TabIndex = 12
        '
        'txtValor
        '
        Me.txtValor.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(38, 33)
        Me.txtValor.Mask = "############0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtValor.Size = New System.Drawing.Size(131, 20)
        Me.txtValor.TabIndex = 19
        '
        'lbSituacao
        '
        Me.lbSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbSituacao.Location = New System.Drawing.Point(416, 34)
        Me.lbSituacao.Name = "lbSituacao"
        Me.lbSituacao.Size = New System.Drawing.Size(49, 17)
        Me.lbSituacao.TabIndex = 49
        Me.lbSituacao.Text = "Situação:"
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(95, 38)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(0, 13)
        Me.LabelMatricula_000.TabIndex = 27
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(40, 14)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa_053.TabIndex = 28
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmFuncionario
        '
        Me.lblNmFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmFuncionario.Location = New System.Drawing.Point(170, 13)
        Me.lblNmFuncionario.Name = "lblNmFuncionario"
        Me.lblNmFuncionario.Size = New System.Drawing.Size(283, 28)
        Me.lblNmFuncionario.TabIndex = 29
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn19.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Matrícula"
        SuGridColumn19.LeaveIfEmpty = True
        SuGridColumn19.LeaveIfZero = True
        SuGridColumn19.Length = 8
        SuGridColumn19.Required = True
        SuGridColumn19.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 12
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn11.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn11.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn11.Header = "Contrato"
        SuGridColumn11.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "#0"
        SuGridColumn11.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 8
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn2.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn2.Header = "Nome"
        SuGridColumn2.Length = 21
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 22
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn12.Header = "Situação do Contrato"
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 17
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn13.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Verba"
        SuGridColumn13.LeaveIfEmpty = True
        SuGridColumn13.LeaveIfZero = True
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "####"
        SuGridColumn13.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = ""
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = ""
        SuGridColumn13.VList.Add(SuGridVListItem1)
        SuGridColumn13.VList.Add(SuGridVListItem2)
        SuGridColumn13.VList.Add(SuGridVListItem3)
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 8
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.Header = "Descrição"
        SuGridColumn1.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.Length = 21
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 30
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn3.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn3.Header = "Início Mov."
        SuGridColumn3.Length = 6
        SuGridColumn3.Mask = "MM/YYYY"
        SuGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 10
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn4.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn4.Header = "Valor Anterior"
        SuGridColumn4.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "##########,##0.00"
        SuGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 11
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn5.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Valor Atual"
        SuGridColumn5.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "##########,##0.00"
        SuGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn5.ThousandDelimiter = True
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 11
        SuGridColumn5.ZeroIsValid = True
        SuGridColumn6.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Validade"
        SuGridColumn6.Length = 10
        SuGridColumn6.Mask = "DD/MM/YYYY"
        SuGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 10
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Ocorrência"
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "####0"
        SuGridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 9
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Fim do Mov."
        SuGridColumn8.Length = 10
        SuGridColumn8.Mask = "DD/MM/YYYY"
        SuGridColumn8.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 11
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Ocorreu"
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "####0"
        SuGridColumn9.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 7
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Situação do Mov."
        SuGridColumn10.Length = 1
        SuGridColumn10.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = ""
        SuGridVListItem5.Data = "A"
        SuGridVListItem5.Text = "A = Aniversário"
        SuGridVListItem6.Data = "B"
        SuGridVListItem6.Text = "B = Aniv.Prop.1º Ano"
        SuGridVListItem7.Data = "E"
        SuGridVListItem7.Text = "E = Empréstimo"
        SuGridVListItem8.Data = "N"
        SuGridVListItem8.Text = "N = Normal"
        SuGridVListItem9.Data = "I"
        SuGridVListItem9.Text = "I = Informado"
        SuGridVListItem10.Data = "S"
        SuGridVListItem10.Text = "S = Suspenso"
        SuGridVListItem11.Data = "V"
        SuGridVListItem11.Text = "V = Aniv.Admissão"
        SuGridVListItem12.Data = "F"
        SuGridVListItem12.Text = "F = Faixa Salarial"
        SuGridColumn10.VList.Add(SuGridVListItem4)
        SuGridColumn10.VList.Add(SuGridVListItem5)
        SuGridColumn10.VList.Add(SuGridVListItem6)
        SuGridColumn10.VList.Add(SuGridVListItem7)
        SuGridColumn10.VList.Add(SuGridVListItem8)
        SuGridColumn10.VList.Add(SuGridVListItem9)
        SuGridColumn10.VList.Add(SuGridVListItem10)
        SuGridColumn10.VList.Add(SuGridVListItem11)
        SuGridColumn10.VList.Add(SuGridVListItem12)
        SuGridColumn10.VListDefault = 1
        SuGridColumn10.VListStyle = 17
        SuGridColumn10.VListTranslate = True
        SuGridColumn10.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn10.Width = 21
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn14.Header = "Calculado"
        SuGridColumn14.Length = 0
        SuGridColumn14.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 9
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Ato Legal"
        SuGridColumn15.Length = 0
        SuGridColumn15.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem13.Data = " "
        SuGridVListItem13.Picture = CType(resources.GetObject("SuGridVListItem13.Picture"), System.Drawing.Image)
        SuGridVListItem13.Text = ""
        SuGridColumn15.VList.Add(SuGridVListItem13)
        SuGridColumn15.VListDefault = 1
        SuGridColumn15.VListStyle = 16
        SuGridColumn15.VListTranslate = True
        SuGridColumn15.Width = 8
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Editable = True
        SuGridColumn16.Header = "Somente Base"
        SuGridColumn16.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn16.LeaveIfEmpty = True
        SuGridColumn16.Length = 3
        SuGridColumn16.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem14.Data = "A"
        SuGridVListItem14.Text = ""
        SuGridVListItem15.Data = "S"
        SuGridVListItem15.Text = "Sim"
        SuGridVListItem16.Data = "N"
        SuGridVListItem16.Text = "Não"
        SuGridColumn16.VList.Add(SuGridVListItem14)
        SuGridColumn16.VList.Add(SuGridVListItem15)
        SuGridColumn16.VList.Add(SuGridVListItem16)
        SuGridColumn16.VListStyle = 17
        SuGridColumn16.VListTranslate = True
        SuGridColumn16.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn16.Width = 12
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Editable = True
        SuGridColumn17.Header = "Férias"
        SuGridColumn17.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn17.LeaveIfEmpty = True
        SuGridColumn17.Length = 3
        SuGridColumn17.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem17.Data = "A"
        SuGridVListItem17.Text = ""
        SuGridVListItem18.Data = "S"
        SuGridVListItem18.Text = "Sim"
        SuGridVListItem19.Data = "N"
        SuGridVListItem19.Text = "Não"
        SuGridColumn17.VList.Add(SuGridVListItem17)
        SuGridColumn17.VList.Add(SuGridVListItem18)
        SuGridColumn17.VList.Add(SuGridVListItem19)
        SuGridColumn17.VListStyle = 17
        SuGridColumn17.VListTranslate = True
        SuGridColumn17.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn17.Width = 6
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Editable = True
        SuGridColumn18.Header = "13º Sal."
        SuGridColumn18.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn18.LeaveIfEmpty = True
        SuGridColumn18.Length = 3
        SuGridColumn18.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem20.Data = "A"
        SuGridVListItem20.Text = ""
        SuGridVListItem21.Data = "S"
        SuGridVListItem21.Text = "Sim"
        SuGridVListItem22.Data = "N"
        SuGridVListItem22.Text = "Não"
        SuGridColumn18.VList.Add(SuGridVListItem20)
        SuGridColumn18.VList.Add(SuGridVListItem21)
        SuGridColumn18.VList.Add(SuGridVListItem22)
        SuGridColumn18.VListStyle = 17
        SuGridColumn18.VListTranslate = True
        SuGridColumn18.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn18.Width = 7
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "Rescisão"
        SuGridColumn20.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn20.HelpContextID = 99988
        SuGridColumn20.LeaveIfEmpty = True
        SuGridColumn20.Length = 3
        SuGridColumn20.Mask = "&&&&&"
        SuGridColumn20.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem23.Data = "A"
        SuGridVListItem23.Text = ""
        SuGridVListItem24.Data = "S"
        SuGridVListItem24.Text = "Sim"
        SuGridVListItem25.Data = "N"
        SuGridVListItem25.Text = "Não"
        SuGridColumn20.VList.Add(SuGridVListItem23)
        SuGridColumn20.VList.Add(SuGridVListItem24)
        SuGridColumn20.VList.Add(SuGridVListItem25)
        SuGridColumn20.VListStyle = 17
        SuGridColumn20.VListTranslate = True
        SuGridColumn20.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn20.Width = 8
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Val.Integral Prop."
        SuGridColumn21.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn21.LeaveIfEmpty = True
        SuGridColumn21.Length = 3
        SuGridColumn21.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem26.Data = "A"
        SuGridVListItem26.Text = ""
        SuGridVListItem27.Data = "S"
        SuGridVListItem27.Text = "Sim"
        SuGridVListItem28.Data = "N"
        SuGridVListItem28.Text = "Não"
        SuGridColumn21.VList.Add(SuGridVListItem26)
        SuGridColumn21.VList.Add(SuGridVListItem27)
        SuGridColumn21.VList.Add(SuGridVListItem28)
        SuGridColumn21.VListStyle = 17
        SuGridColumn21.VListTranslate = True
        SuGridColumn21.VListType = CType(1, SUControls.SUGridVListType)
        SuGridColumn21.Width = 14
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Editable = True
        SuGridColumn22.Header = "Inf. Complementar"
        SuGridColumn22.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn22.ToolTipType = CType(4, SUControls.SUGridToolTipType)
        SuGridVListItem29.Data = " "
        SuGridVListItem29.Picture = CType(resources.GetObject("SuGridVListItem29.Picture"), System.Drawing.Image)
        SuGridVListItem29.Text = ""
        SuGridColumn22.VList.Add(SuGridVListItem29)
        SuGridColumn22.VListDefault = 1
        SuGridColumn22.VListStyle = 16
        SuGridColumn22.VListTranslate = True
        SuGridColumn22.Width = 18
        SuGridColumn22.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn19)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn14)
        SuGridLayout1.Columns.Add(SuGridColumn15)
        SuGridLayout1.Columns.Add(SuGridColumn16)
        SuGridLayout1.Columns.Add(SuGridColumn17)
        SuGridLayout1.Columns.Add(SuGridColumn18)
        SuGridLayout1.Columns.Add(SuGridColumn20)
        SuGridLayout1.Columns.Add(SuGridColumn21)
        SuGridLayout1.Columns.Add(SuGridColumn22)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgMovimento.Location = New System.Drawing.Point(5, 161)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(875, 196)
        Me.trgMovimento.TabIndex = 51
        '
        'pnlImprime
        '
        Me.pnlImprime.BackColor = System.Drawing.Color.Yellow
        Me.pnlImprime.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.pnlImprime.Controls.Add(Me.cmdOK)
        Me.pnlImprime.Controls.Add(Me.cmdCancela)
        Me.pnlImprime.Controls.Add(Me.chkSuspenso)
        Me.pnlImprime.Controls.Add(Me.chkDataInicio)
        Me.pnlImprime.Controls.Add(Me.chkConsideraValor)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloDe)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloAte)
        Me.pnlImprime.Controls.Add(Me.mskDataAte)
        Me.pnlImprime.Controls.Add(Me.mskDataDe)
        Me.pnlImprime.Controls.Add(Me.trgVerbas)
        Me.pnlImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.Location = New System.Drawing.Point(97, 170)
        Me.pnlImprime.Name = "pnlImprime"
        Me.pnlImprime.Size = New System.Drawing.Size(628, 304)
        Me.pnlImprime.TabIndex = 39
        Me.pnlImprime.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(387, 266)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 47
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(488, 266)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 48
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'chkSuspenso
        '
        Me.chkSuspenso.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuspenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuspenso.Location = New System.Drawing.Point(51, 93)
        Me.chkSuspenso.Name = "chkSuspenso"
        Me.chkSuspenso.Size = New System.Drawing.Size(261, 19)
        Me.chkSuspenso.TabIndex = 45
        Me.chkSuspenso.Text = "Considera somente Movimento Suspenso"
        Me.chkSuspenso.UseVisualStyleBackColor = False
        '
        'chkDataInicio
        '
        Me.chkDataInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDataInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDataInicio.Location = New System.Drawing.Point(51, 32)
        Me.chkDataInicio.Name = "chkDataInicio"
        Me.chkDataInicio.Size = New System.Drawing.Size(192, 18)
        Me.chkDataInicio.TabIndex = 39
        Me.chkDataInicio.Text = "Considera Data de Validade"
        Me.chkDataInicio.UseVisualStyleBackColor = False
        '
        'chkConsideraValor
        '
        Me.chkConsideraValor.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraValor.Location = New System.Drawing.Point(51, 62)
        Me.chkConsideraValor.Name = "chkConsideraValor"
        Me.chkConsideraValor.Size = New System.Drawing.Size(191, 18)
        Me.chkConsideraValor.TabIndex = 42
        Me.chkConsideraValor.Text = "Considera Intervalo de Valor"
        Me.chkConsideraValor.UseVisualStyleBackColor = False
        '
        'txtIntervaloDe
        '
        Me.txtIntervaloDe.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtIntervaloDe.Caption = "De:"
        Me.txtIntervaloDe.ConsiderNullAsZero = False
        Me.txtIntervaloDe.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtIntervaloDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloDe.KeyPreview = True
        Me.txtIntervaloDe.Location = New System.Drawing.Point(266, 63)
        Me.txtIntervaloDe.Mask = "##########0,00"
        Me.txtIntervaloDe.Name = "txtIntervaloDe"
        Me.txtIntervaloDe.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtIntervaloDe.Size = New System.Drawing.Size(126, 20)
        Me.txtIntervaloDe.TabIndex = 43
        Me.txtIntervaloDe.Visible = False
        '
        'txtIntervaloAte
        '
        Me.txtIntervaloAte.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtIntervaloAte.Caption = "Até:"
        Me.txtIntervaloAte.ConsiderNullAsZero = False
        Me.txtIntervaloAte.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtIntervaloAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloAte.KeyPreview = True
        Me.txtIntervaloAte.Location = New System.Drawing.Point(408, 62)
        Me.txtIntervaloAte.Mask = "##########0,00"
        Me.txtIntervaloAte.Name = "txtIntervaloAte"
        Me.txtIntervaloAte.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtIntervaloAte.Size = New System.Drawing.Size(126, 20)
        Me.txtIntervaloAte.TabIndex = 44
        Me.txtIntervaloAte.Visible = False
        '
        'mskDataAte
        '
        Me.mskDataAte.Caption = "Até:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.KeyPreview = True
        Me.mskDataAte.Location = New System.Drawing.Point(408, 32)
        Me.mskDataAte.Mask = "DD/MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDataAte.Size = New System.Drawing.Size(109, 20)
        Me.mskDataAte.TabIndex = 41
        Me.mskDataAte.Visible = False
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "De:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(266, 32)
        Me.mskDataDe.Mask = "DD/MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDataDe.Size = New System.Drawing.Size(110, 20)
        Me.mskDataDe.TabIndex = 40
        Me.mskDataDe.Visible = False
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn23.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn23.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Verba"
        SuGridColumn23.LeaveIfEmpty = True
        SuGridColumn23.LeaveIfZero = True
        SuGridColumn23.Length = 4
        SuGridColumn23.Mask = "####"
        SuGridColumn23.Required = True
        SuGridColumn23.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem30.Data = "N"
        SuGridVListItem30.Text = "N 4"
        SuGridVListItem31.Data = "O"
        SuGridVListItem31.Text = "O"
        SuGridVListItem32.Data = "S"
        SuGridVListItem32.Text = "S"
        SuGridColumn23.VList.Add(SuGridVListItem30)
        SuGridColumn23.VList.Add(SuGridVListItem31)
        SuGridColumn23.VList.Add(SuGridVListItem32)
        SuGridColumn23.VListDefault = 1
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.Width = 8
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn24.Header = "Descrição"
        SuGridColumn24.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn24.Length = 25
        SuGridColumn24.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem33.Data = "A"
        SuGridVListItem33.Text = "A"
        SuGridColumn24.VList.Add(SuGridVListItem33)
        SuGridColumn24.VListDefault = 1
        SuGridColumn24.VListStyle = 0
        SuGridColumn24.Width = 24
        SuGridColumn24.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn23)
        SuGridLayout2.Columns.Add(SuGridColumn24)
        Me.trgVerbas.Layouts.Add(SuGridLayout2)
        Me.trgVerbas.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgVerbas.Location = New System.Drawing.Point(56, 118)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(523, 124)
        Me.trgVerbas.TabIndex = 46
        Me.trgVerbas.Tag = "3"
        '
        'trgDataControl
        '
        Me.trgDataControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = CType(0, SUControls.SUGridDataMode)
        Me.trgDataControl.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn25.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn25.FetchAttributes = True
        SuGridColumn25.Field = "cdMatriculaFormatada"
        SuGridColumn25.Header = "Matrícula"
        SuGridColumn25.Length = 8
        SuGridColumn25.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn25.VListStyle = 0
        SuGridColumn25.ZeroIsValid = False
        SuGridColumn26.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn26.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn26.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn26.Field = "sqContrato"
        SuGridColumn26.Header = "Contrato"
        SuGridColumn26.Length = 0
        SuGridColumn26.Mask = "##"
        SuGridColumn26.Required = True
        SuGridColumn26.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn26.VListStyle = 0
        SuGridColumn26.Width = 8
        SuGridColumn26.ZeroIsValid = False
        SuGridColumn27.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn27.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn27.Field = "nmFuncionario"
        SuGridColumn27.Header = "Nome"
        SuGridColumn27.Length = 21
        SuGridColumn27.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn27.VListStyle = 0
        SuGridColumn27.Width = 23
        SuGridColumn27.ZeroIsValid = False
        SuGridColumn28.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn28.Field = "dsSituacao"
        SuGridColumn28.Header = "Situação do Contrato"
        SuGridColumn28.Length = 0
        SuGridColumn28.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn28.VListStyle = 0
        SuGridColumn28.Width = 20
        SuGridColumn28.ZeroIsValid = False
        SuGridColumn29.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn29.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn29.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn29.Field = "cdVerba"
        SuGridColumn29.Header = "Verba"
        SuGridColumn29.LeaveIfEmpty = True
        SuGridColumn29.LeaveIfZero = True
        SuGridColumn29.Length = 0
        SuGridColumn29.Mask = "####"
        SuGridColumn29.Required = True
        SuGridColumn29.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn29.VListStyle = 0
        SuGridColumn29.Width = 9
        SuGridColumn29.ZeroIsValid = False
        SuGridColumn30.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn30.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn30.Field = "dsVerba"
        SuGridColumn30.Header = "Descrição"
        SuGridColumn30.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn30.Length = 21
        SuGridColumn30.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn30.VListStyle = 0
        SuGridColumn30.Width = 30
        SuGridColumn30.ZeroIsValid = False
        SuGridColumn31.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn31.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn31.Field = "dtInicioMovto"
        SuGridColumn31.Header = "Início do Mov."
        SuGridColumn31.Length = 6
        SuGridColumn31.Mask = "MM/YYYY"
        SuGridColumn31.Required = True
        SuGridColumn31.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn31.VListStyle = 0
        SuGridColumn31.Width = 14
        SuGridColumn31.ZeroIsValid = False
        SuGridColumn32.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn32.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn32.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn32.Field = "vlAnterior"
        SuGridColumn32.Header = "Valor Anterior"
        SuGridColumn32.Length = 0
        SuGridColumn32.Mask = "##########,##0.00"
        SuGridColumn32.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn32.VListStyle = 0
        SuGridColumn32.Width = 14
        SuGridColumn32.ZeroIsValid = False
        SuGridColumn33.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn33.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn33.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn33.Field = "vlMovimento"
        SuGridColumn33.Header = "Valor Atual"
        SuGridColumn33.Length = 0
        SuGridColumn33.Mask = "##########,##0.00"
        SuGridColumn33.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn33.VListStyle = 0
        SuGridColumn33.Width = 10
        SuGridColumn33.ZeroIsValid = False
        SuGridColumn34.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn34.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn34.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn34.Field = "dtInicioValidade"
        SuGridColumn34.Header = "Validade"
        SuGridColumn34.Length = 10
        SuGridColumn34.Mask = "DD/MM/YYYY"
        SuGridColumn34.Required = True
        SuGridColumn34.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn34.VListStyle = 0
        SuGridColumn34.Width = 14
        SuGridColumn34.ZeroIsValid = False
        SuGridColumn35.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn35.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn35.Field = "nrOcorrencia"
        SuGridColumn35.Header = "Ocorrência"
        SuGridColumn35.Length = 0
        SuGridColumn35.Mask = "###"
        SuGridColumn35.Required = True
        SuGridColumn35.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn35.VListStyle = 0
        SuGridColumn35.Width = 10
        SuGridColumn35.ZeroIsValid = False
        SuGridColumn36.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn36.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn36.Field = "dtFinalValidade"
        SuGridColumn36.Header = "Fim do Mov."
        SuGridColumn36.Length = 10
        SuGridColumn36.Mask = "DD/MM/YYYY"
        SuGridColumn36.Required = True
        SuGridColumn36.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn36.VListStyle = 0
        SuGridColumn36.Width = 12
        SuGridColumn36.ZeroIsValid = False
        SuGridColumn37.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn37.Field = "nrOcorrido"
        SuGridColumn37.Header = "Ocorreu"
        SuGridColumn37.Length = 3
        SuGridColumn37.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn37.VListStyle = 0
        SuGridColumn37.Width = 7
        SuGridColumn37.ZeroIsValid = False
        SuGridColumn38.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn38.Field = "inSuspenso"
        SuGridColumn38.Header = "Situação do Mov."
        SuGridColumn38.Length = 1
        SuGridColumn38.Required = True
        SuGridColumn38.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem34.Data = "O"
        SuGridVListItem34.Text = "A"
        SuGridColumn38.VList.Add(SuGridVListItem34)
        SuGridColumn38.VListStyle = 0
        SuGridColumn38.Width = 14
        SuGridColumn38.ZeroIsValid = False
        SuGridColumn39.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn39.Field = "dsCor"
        SuGridColumn39.Header = "Calculado"
        SuGridColumn39.Length = 0
        SuGridColumn39.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn39.VListStyle = 0
        SuGridColumn39.Width = 11
        SuGridColumn39.ZeroIsValid = False
        SuGridColumn40.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn40.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn40.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn40.Field = "sequencia"
        SuGridColumn40.Header = "Ato Legal"
        SuGridColumn40.Length = 0
        SuGridColumn40.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn40.VListStyle = 0
        SuGridColumn40.Width = 10
        SuGridColumn40.ZeroIsValid = False
        SuGridColumn41.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn41.Field = "inIncidencia"
        SuGridColumn41.Header = "Somente Base"
        SuGridColumn41.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn41.Length = 3
        SuGridColumn41.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn41.VListStyle = 0
        SuGridColumn41.Width = 14
        SuGridColumn41.ZeroIsValid = False
        SuGridColumn42.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn42.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn42.Field = "cdMatricula"
        SuGridColumn42.Header = "Matrícula sem Formatação"
        SuGridColumn42.LeaveIfEmpty = True
        SuGridColumn42.LeaveIfZero = True
        SuGridColumn42.Length = 8
        SuGridColumn42.Required = True
        SuGridColumn42.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn42.Visible = False
        SuGridColumn42.VListStyle = 0
        SuGridColumn42.Width = 24
        SuGridColumn42.ZeroIsValid = False
        SuGridColumn43.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn43.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn43.Field = "inFerias"
        SuGridColumn43.Header = "Férias"
        SuGridColumn43.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn43.Length = 3
        SuGridColumn43.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn43.VListStyle = 0
        SuGridColumn43.Width = 7
        SuGridColumn43.ZeroIsValid = False
        SuGridColumn44.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn44.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn44.Field = "in13slr"
        SuGridColumn44.Header = "13º Sal."
        SuGridColumn44.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn44.Length = 3
        SuGridColumn44.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn44.VListStyle = 0
        SuGridColumn44.Width = 10
        SuGridColumn44.ZeroIsValid = False
        SuGridColumn45.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn45.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn45.Field = "inRescisao"
        SuGridColumn45.Header = "Rescisão"
        SuGridColumn45.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn45.HelpContextID = 99988
        SuGridColumn45.Length = 0
        SuGridColumn45.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn45.VListStyle = 0
        SuGridColumn45.Width = 10
        SuGridColumn45.ZeroIsValid = False
        SuGridColumn46.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn46.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn46.Field = "inVlIntegralProp"
        SuGridColumn46.Header = "Val.Integral Prop."
        SuGridColumn46.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn46.Length = 3
        SuGridColumn46.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn46.VListStyle = 0
        SuGridColumn46.Width = 18
        SuGridColumn46.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn25)
        SuGridLayout3.Columns.Add(SuGridColumn26)
        SuGridLayout3.Columns.Add(SuGridColumn27)
        SuGridLayout3.Columns.Add(SuGridColumn28)
        SuGridLayout3.Columns.Add(SuGridColumn29)
        SuGridLayout3.Columns.Add(SuGridColumn30)
        SuGridLayout3.Columns.Add(SuGridColumn31)
        SuGridLayout3.Columns.Add(SuGridColumn32)
        SuGridLayout3.Columns.Add(SuGridColumn33)
        SuGridLayout3.Columns.Add(SuGridColumn34)
        SuGridLayout3.Columns.Add(SuGridColumn35)
        SuGridLayout3.Columns.Add(SuGridColumn36)
        SuGridLayout3.Columns.Add(SuGridColumn37)
        SuGridLayout3.Columns.Add(SuGridColumn38)
        SuGridLayout3.Columns.Add(SuGridColumn39)
        SuGridLayout3.Columns.Add(SuGridColumn40)
        SuGridLayout3.Columns.Add(SuGridColumn41)
        SuGridLayout3.Columns.Add(SuGridColumn42)
        SuGridLayout3.Columns.Add(SuGridColumn43)
        SuGridLayout3.Columns.Add(SuGridColumn44)
        SuGridLayout3.Columns.Add(SuGridColumn45)
        SuGridLayout3.Columns.Add(SuGridColumn46)
        Me.trgDataControl.Layouts.Add(SuGridLayout3)
        Me.trgDataControl.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgDataControl.Location = New System.Drawing.Point(5, 161)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.Size = New System.Drawing.Size(875, 196)
        Me.trgDataControl.TabIndex = 52
        Me.trgDataControl.Visible = False
        '
        'frmMovimentoFixo
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(885, 372)
        Me.Controls.Add(Me.pnlImprime)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtMov)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.trgDataControl)
        Me.HelpContextID = 99880
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoFixo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosV"
        Me.Text = "Fixo"
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados.ResumeLayout(False)
        Me.fraDados.PerformLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioMovto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcorrencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImprime.ResumeLayout(False)
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskDtMov As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents chkSituacao As SUControls.SUCheckBox
    Public WithEvents chkOcorrencia As SUControls.SUCheckBox
    Public WithEvents chkValor As SUControls.SUCheckBox
    Public WithEvents chkGera As SUControls.SUCheckBox
    Public WithEvents chkSubstitui As SUControls.SUCheckBox
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents optVerba As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents chkTodasVerbas As SUControls.SUCheckBox
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtValorAte As SUControls.SUMask
    Public WithEvents txtValorDe As SUControls.SUMask
    Public WithEvents mskdtInicioMovto As SUControls.SUMask
    Public WithEvents msknrOcorrencia As SUControls.SUMask
    Public WithEvents mskDtInicioValidade As SUControls.SUMask
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents lbSituacao As SUControls.SULabel
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents lblNmFuncionario As SUControls.SULabel
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents pnlImprime As SUControls.SUPictureBox
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents chkSuspenso As SUControls.SUCheckBox
    Public WithEvents chkDataInicio As SUControls.SUCheckBox
    Public WithEvents chkConsideraValor As SUControls.SUCheckBox
    Public WithEvents txtIntervaloDe As SUControls.SUMask
    Public WithEvents txtIntervaloAte As SUControls.SUMask
    Public WithEvents mskDataAte As SUControls.SUMask
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents trgDataControl As SUControls.SUGrid
End Class
