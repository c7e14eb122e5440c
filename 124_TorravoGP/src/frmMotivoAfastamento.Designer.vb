Imports VBLibrary

Partial Class frmMotivoAfastamento
    Inherits Torravo.GP.frmBase
 
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMotivoAfastamento))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3 = New SUControls.SUFrame()
        Me.cboinSexo = New SUControls.SUComboBox()
        Me.cmdUltimoAfastamento = New SUControls.SUFocusButton()
        Me.cmdPrimeiroAfastamento = New SUControls.SUFocusButton()
        Me.cmdAfastamentoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoAfastamento = New SUControls.SUFocusButton()
        Me.mskcdTipoMedia = New SUControls.SUMask()
        Me.mskcdAfastamento = New SUControls.SUMask()
        Me.txtdsAfastamento = New SUControls.SUMask()
        Me.txtDsAfastamentoTempESocial = New SUControls.SUMask()
        Me.mskMotivoDoAfastamentoTemporario = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.fraPeriodoIntervalo = New SUControls.SUPictureBox()
        Me.fraPeriodo1 = New SUControls.SUFrame()
        Me.cmbPeriodosCancelar = New SUControls.SUCommandButton()
        Me.cmbPeriodosOK = New SUControls.SUCommandButton()
        Me.trgPeriodoIntervalos = New SUControls.SUGrid()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.cmdConsultaIntervalo = New SUControls.SUFocusButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.FraGeral = New SUControls.SUFrame()
        Me.chkAlteracaoDtPeriodoAquisitivo = New SUControls.SUCheckBox()
        Me.chkinGeraVacancia = New SUControls.SUCheckBox()
        Me.chkinPerdeValeTransporte = New SUControls.SUCheckBox()
        Me.chkInPerdeContribSindical = New SUControls.SUCheckBox()
        Me.chkAvaliacao = New SUControls.SUCheckBox()
        Me.chkPerdeAdiantamento = New SUControls.SUCheckBox()
        Me.chkinPerde13Sal = New SUControls.SUCheckBox()
        Me.chkinPerdeFerias = New SUControls.SUCheckBox()
        Me.chkinPerdeTempoServico = New SUControls.SUCheckBox()
        Me.chkInSuspendeFerias = New SUControls.SUCheckBox()
        Me.chkInterrompeFerias = New SUControls.SUCheckBox()
        Me.chkPagaProporcionalV = New SUControls.SUCheckBox()
        Me.chkInDeduzHorasTrab = New SUControls.SUCheckBox()
        Me.chkPagaProporcional = New SUControls.SUCheckBox()
        Me.mskcdRais = New SUControls.SUMask()
        Me.txtcdFGTS = New SUControls.SUMask()
        Me.txtcdRetornoSefip = New SUControls.SUMask()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.FraVerbas = New SUControls.SUFrame()
        Me.chkinContaFevAte30 = New SUControls.SUCheckBox()
        Me.chkinContaAte31 = New SUControls.SUCheckBox()
        Me.fraVerba0 = New SUControls.SUFrame()
        Me.mskcdVerba0 = New SUControls.SUMask()
        Me.lblCategoria = New SUControls.SULabel()
        Me.fraVerba3 = New SUControls.SUFrame()
        Me.mskcdVerba3 = New SUControls.SUMask()
        Me.fraVerba2 = New SUControls.SUFrame()
        Me.mskcdVerba1 = New SUControls.SUMask()
        Me.fraVerba1 = New SUControls.SUFrame()
        Me.mskcdVerba2 = New SUControls.SUMask()
        Me.cmdUltimoIntervalo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroIntervalo = New SUControls.SUFocusButton()
        Me.cmdIntervaloAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoIntervalo = New SUControls.SUFocusButton()
        Me.mskvlMesesMinimo = New SUControls.SUMask()
        Me.mskvlMesesMaximo = New SUControls.SUMask()
        Me.fraVerba4 = New SUControls.SUFrame()
        Me.msknrMesCalculo = New SUControls.SUMask()
        Me.mskcdVerba4 = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame2 = New SUControls.SUFrame()
        Me.ChkConsideraAuxDoencaINSS = New SUControls.SUCheckBox()
        Me.chkinBloqueioAfastamento = New SUControls.SUCheckBox()
        Me.chkinAfastMaternidadeFundoPrev = New SUControls.SUCheckBox()
        Me.chkinPagaSalFamInicio = New SUControls.SUCheckBox()
        Me.ChkInConsideraSEFIP = New SUControls.SUCheckBox()
        Me.chkinMovCedencia = New SUControls.SUCheckBox()
        Me.cboinAcaoOcorrencia = New SUControls.SUComboBox()
        Me.chkConsiderarCIDMesmoAfastamento = New SUControls.SUCheckBox()
        Me.ChkProrrogaMaternidade = New SUControls.SUCheckBox()
        Me.chkinDesconsideraAfastAnt = New SUControls.SUCheckBox()
        Me.mskReincidenciaSefip = New SUControls.SUMask()
        Me.msknrDiasReincidenciaAfast = New SUControls.SUMask()
        Me.msknrOcorrencia = New SUControls.SUMask()
        Me.Frame3.SuspendLayout()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsAfastamentoTempESocial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMotivoDoAfastamentoTemporario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fraPeriodoIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodoIntervalo.SuspendLayout()
        Me.fraPeriodo1.SuspendLayout()
        CType(Me.trgPeriodoIntervalos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.FraGeral.SuspendLayout()
        CType(Me.mskcdRais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdRetornoSefip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.FraVerbas.SuspendLayout()
        Me.fraVerba0.SuspendLayout()
        CType(Me.mskcdVerba0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba3.SuspendLayout()
        CType(Me.mskcdVerba3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba2.SuspendLayout()
        CType(Me.mskcdVerba1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba1.SuspendLayout()
        CType(Me.mskcdVerba2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMesesMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMesesMaximo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba4.SuspendLayout()
        CType(Me.msknrMesCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskReincidenciaSefip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDiasReincidenciaAfast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcorrencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.cboinSexo)
        Me.Frame3.Controls.Add(Me.cmdUltimoAfastamento)
        Me.Frame3.Controls.Add(Me.cmdPrimeiroAfastamento)
        Me.Frame3.Controls.Add(Me.cmdAfastamentoAnterior)
        Me.Frame3.Controls.Add(Me.cmdProximoAfastamento)
        Me.Frame3.Controls.Add(Me.mskcdTipoMedia)
        Me.Frame3.Controls.Add(Me.mskcdAfastamento)
        Me.Frame3.Controls.Add(Me.txtdsAfastamento)
        Me.Frame3.Controls.Add(Me.txtDsAfastamentoTempESocial)
        Me.Frame3.Controls.Add(Me.mskMotivoDoAfastamentoTemporario)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(6, 38)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(714, 106)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        '
        'cboinSexo
        '
        Me.cboinSexo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinSexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinSexo.HelpContextID = 99230
        Me.cboinSexo.Location = New System.Drawing.Point(563, 56)
        Me.cboinSexo.Name = "cboinSexo"
        Me.cboinSexo.Size = New System.Drawing.Size(97, 21)
        Me.cboinSexo.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinSexo.TabIndex = 3
        '
        'cmdUltimoAfastamento
        '
        Me.cmdUltimoAfastamento.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoAfastamento.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoAfastamento.HelpContextID = 99230
        Me.cmdUltimoAfastamento.Image = CType(resources.GetObject("cmdUltimoAfastamento.Image"), System.Drawing.Image)
        Me.cmdUltimoAfastamento.Location = New System.Drawing.Point(324, 11)
        Me.cmdUltimoAfastamento.Name = "cmdUltimoAfastamento"
        Me.cmdUltimoAfastamento.Picture = CType(resources.GetObject("cmdUltimoAfastamento.Picture"), System.Drawing.Image)
        Me.cmdUltimoAfastamento.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoAfastamento.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoAfastamento.TabIndex = 50
        Me.cmdUltimoAfastamento.TabStop = False
        Me.cmdUltimoAfastamento.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoAfastamento.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroAfastamento
        '
        Me.cmdPrimeiroAfastamento.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroAfastamento.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroAfastamento.HelpContextID = 99230
        Me.cmdPrimeiroAfastamento.Image = CType(resources.GetObject("cmdPrimeiroAfastamento.Image"), System.Drawing.Image)
        Me.cmdPrimeiroAfastamento.Location = New System.Drawing.Point(274, 11)
        Me.cmdPrimeiroAfastamento.Name = "cmdPrimeiroAfastamento"
        Me.cmdPrimeiroAfastamento.Picture = CType(resources.GetObject("cmdPrimeiroAfastamento.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroAfastamento.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroAfastamento.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroAfastamento.TabIndex = 49
        Me.cmdPrimeiroAfastamento.TabStop = False
        Me.cmdPrimeiroAfastamento.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroAfastamento.UseVisualStyleBackColor = False
        '
        'cmdAfastamentoAnterior
        '
        Me.cmdAfastamentoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAfastamentoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAfastamentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAfastamentoAnterior.HelpContextID = 99230
        Me.cmdAfastamentoAnterior.Image = CType(resources.GetObject("cmdAfastamentoAnterior.Image"), System.Drawing.Image)
        Me.cmdAfastamentoAnterior.Location = New System.Drawing.Point(291, 11)
        Me.cmdAfastamentoAnterior.Name = "cmdAfastamentoAnterior"
        Me.cmdAfastamentoAnterior.Picture = CType(resources.GetObject("cmdAfastamentoAnterior.Picture"), System.Drawing.Image)
        Me.cmdAfastamentoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAfastamentoAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAfastamentoAnterior.TabIndex = 48
        Me.cmdAfastamentoAnterior.TabStop = False
        Me.cmdAfastamentoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAfastamentoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoAfastamento
        '
        Me.cmdProximoAfastamento.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoAfastamento.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoAfastamento.HelpContextID = 99230
        Me.cmdProximoAfastamento.Image = CType(resources.GetObject("cmdProximoAfastamento.Image"), System.Drawing.Image)
        Me.cmdProximoAfastamento.Location = New System.Drawing.Point(307, 11)
        Me.cmdProximoAfastamento.Name = "cmdProximoAfastamento"
        Me.cmdProximoAfastamento.Picture = CType(resources.GetObject("cmdProximoAfastamento.Picture"), System.Drawing.Image)
        Me.cmdProximoAfastamento.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoAfastamento.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoAfastamento.TabIndex = 47
        Me.cmdProximoAfastamento.TabStop = False
        Me.cmdProximoAfastamento.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoAfastamento.UseVisualStyleBackColor = False
        '
        'mskcdTipoMedia
        '
        Me.mskcdTipoMedia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoMedia.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia.ConsiderNullAsZero = False
        Me.mskcdTipoMedia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdTipoMedia.DescriptionLength = 19
        Me.mskcdTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia.HelpButton = True
        Me.mskcdTipoMedia.HelpContextID = 99230
        Me.mskcdTipoMedia.KeyPreview = True
        Me.mskcdTipoMedia.Location = New System.Drawing.Point(142, 56)
        Me.mskcdTipoMedia.Mask = "###0"
        Me.mskcdTipoMedia.Name = "mskcdTipoMedia"
        Me.mskcdTipoMedia.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdTipoMedia.Size = New System.Drawing.Size(354, 20)
        Me.mskcdTipoMedia.TabIndex = 2
        '
        'mskcdAfastamento
        '
        Me.mskcdAfastamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAfastamento.Caption = "Código:"
        Me.mskcdAfastamento.ConsiderNullAsZero = False
        Me.mskcdAfastamento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAfastamento.HelpButton = True
        Me.mskcdAfastamento.HelpContextID = 99230
        Me.mskcdAfastamento.KeyPreview = True
        Me.mskcdAfastamento.Location = New System.Drawing.Point(178, 10)
        Me.mskcdAfastamento.Mask = "#0"
        Me.mskcdAfastamento.Name = "mskcdAfastamento"
        Me.mskcdAfastamento.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdAfastamento.Size = New System.Drawing.Size(87, 20)
        Me.mskcdAfastamento.TabIndex = 0
        '
        'txtdsAfastamento
        '
        Me.txtdsAfastamento.Caption = "Descrição:"
        Me.txtdsAfastamento.ConsiderNullAsZero = False
        Me.txtdsAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsAfastamento.HelpContextID = 99230
        Me.txtdsAfastamento.KeyPreview = True
        Me.txtdsAfastamento.Location = New System.Drawing.Point(162, 33)
        Me.txtdsAfastamento.MaxLength = 30
        Me.txtdsAfastamento.Name = "txtdsAfastamento"
        Me.txtdsAfastamento.Size = New System.Drawing.Size(309, 20)
        Me.txtdsAfastamento.TabIndex = 1
        '
        'txtDsAfastamentoTempESocial
        '
        Me.txtDsAfastamentoTempESocial.BackColor = System.Drawing.SystemColors.Control
        Me.txtDsAfastamentoTempESocial.BorderStyle = SUControls.SUMaskBorderStyle.None
        Me.txtDsAfastamentoTempESocial.ConsiderNullAsZero = False
        Me.txtDsAfastamentoTempESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsAfastamentoTempESocial.KeyPreview = True
        Me.txtDsAfastamentoTempESocial.Location = New System.Drawing.Point(290, 79)
        Me.txtDsAfastamentoTempESocial.Locked6 = True
        Me.txtDsAfastamentoTempESocial.MaxLength = 32767
        Me.txtDsAfastamentoTempESocial.MultiLine = True
        Me.txtDsAfastamentoTempESocial.Name = "txtDsAfastamentoTempESocial"
        Me.txtDsAfastamentoTempESocial.Size = New System.Drawing.Size(373, 21)
        Me.txtDsAfastamentoTempESocial.TabIndex = 80
        '
        'mskMotivoDoAfastamentoTemporario
        '
        Me.mskMotivoDoAfastamentoTemporario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskMotivoDoAfastamentoTemporario.Caption = "Motivo do Afastamento Temporario eSocial:"
        Me.mskMotivoDoAfastamentoTemporario.ConsiderNullAsZero = False
        Me.mskMotivoDoAfastamentoTemporario.DataType = SUControls.SUMaskDataType.Integer
        Me.mskMotivoDoAfastamentoTemporario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMotivoDoAfastamentoTemporario.HelpButton = True
        Me.mskMotivoDoAfastamentoTemporario.KeyPreview = True
        Me.mskMotivoDoAfastamentoTemporario.Location = New System.Drawing.Point(6, 79)
        Me.mskMotivoDoAfastamentoTemporario.Mask = "00"
        Me.mskMotivoDoAfastamentoTemporario.Name = "mskMotivoDoAfastamentoTemporario"
        Me.mskMotivoDoAfastamentoTemporario.Size = New System.Drawing.Size(273, 20)
        Me.mskMotivoDoAfastamentoTemporario.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(520, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Sexo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPeriodoIntervalo
        '
        Me.fraPeriodoIntervalo.Appearance = VB6AppearanceConstants.v2D
        Me.fraPeriodoIntervalo.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.fraPeriodoIntervalo.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.fraPeriodoIntervalo.Controls.Add(Me.fraPeriodo1)
        Me.fraPeriodoIntervalo.DrawWidth = CType(5, Short)
        Me.fraPeriodoIntervalo.FillStyle = VBRUN.FillStyleConstants.vbHorizontalLine
        Me.fraPeriodoIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodoIntervalo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fraPeriodoIntervalo.Location = New System.Drawing.Point(362, 144)
        Me.fraPeriodoIntervalo.Name = "fraPeriodoIntervalo"
        Me.fraPeriodoIntervalo.Size = New System.Drawing.Size(236, 317)
        Me.fraPeriodoIntervalo.TabIndex = 84
        Me.fraPeriodoIntervalo.Visible = False
        '
        'fraPeriodo1
        '
        Me.fraPeriodo1.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo1.Controls.Add(Me.cmbPeriodosCancelar)
        Me.fraPeriodo1.Controls.Add(Me.cmbPeriodosOK)
        Me.fraPeriodo1.Controls.Add(Me.trgPeriodoIntervalos)
        Me.fraPeriodo1.Controls.Add(Me.Label1)
        Me.fraPeriodo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo1.Location = New System.Drawing.Point(4, 10)
        Me.fraPeriodo1.Name = "fraPeriodo1"
        Me.fraPeriodo1.Size = New System.Drawing.Size(226, 297)
        Me.fraPeriodo1.TabIndex = 84
        Me.fraPeriodo1.TabStop = False
        '
        'cmbPeriodosCancelar
        '
        Me.cmbPeriodosCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmbPeriodosCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPeriodosCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPeriodosCancelar.Location = New System.Drawing.Point(140, 252)
        Me.cmbPeriodosCancelar.Name = "cmbPeriodosCancelar"
        Me.cmbPeriodosCancelar.Size = New System.Drawing.Size(64, 25)
        Me.cmbPeriodosCancelar.TabIndex = 86
        Me.cmbPeriodosCancelar.Text = "&Cancelar"
        Me.cmbPeriodosCancelar.UseVisualStyleBackColor = False
        '
        'cmbPeriodosOK
        '
        Me.cmbPeriodosOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmbPeriodosOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPeriodosOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPeriodosOK.Location = New System.Drawing.Point(68, 252)
        Me.cmbPeriodosOK.Name = "cmbPeriodosOK"
        Me.cmbPeriodosOK.Size = New System.Drawing.Size(64, 25)
        Me.cmbPeriodosOK.TabIndex = 85
        Me.cmbPeriodosOK.Text = "&OK"
        Me.cmbPeriodosOK.UseVisualStyleBackColor = False
        '
        'trgPeriodoIntervalos
        '
        Me.trgPeriodoIntervalos.AutoRedraw = True
        Me.trgPeriodoIntervalos.Editable = True
        Me.trgPeriodoIntervalos.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPeriodoIntervalos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPeriodoIntervalos.InsertEmptyRowOnEnter = True
        Me.trgPeriodoIntervalos.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "De"
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.delScrollNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn2.Header = "Até"
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "####"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.delScrollNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 10
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgPeriodoIntervalos.Layouts.Add(SUGridLayout1)
        Me.trgPeriodoIntervalos.LineInsertType = SUControls.SUGridLineInsertType.ligAppended
        Me.trgPeriodoIntervalos.LineSelector = True
        Me.trgPeriodoIntervalos.Location = New System.Drawing.Point(34, 28)
        Me.trgPeriodoIntervalos.MarqueeStyle = SUControls.SUGridMarqueeStyle.mgrBoxMarquee
        Me.trgPeriodoIntervalos.Name = "trgPeriodoIntervalos"
        Me.trgPeriodoIntervalos.Size = New System.Drawing.Size(173, 214)
        Me.trgPeriodoIntervalos.TabIndex = 87
        Me.trgPeriodoIntervalos.UserLayout = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(51, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 17)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "Períodos dos Intervalos"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdConsultaIntervalo)
        Me.Frame1.Controls.Add(Me.SSTab1)
        Me.Frame1.Controls.Add(Me.cmdUltimoIntervalo)
        Me.Frame1.Controls.Add(Me.cmdPrimeiroIntervalo)
        Me.Frame1.Controls.Add(Me.cmdIntervaloAnterior)
        Me.Frame1.Controls.Add(Me.cmdProximoIntervalo)
        Me.Frame1.Controls.Add(Me.mskvlMesesMinimo)
        Me.Frame1.Controls.Add(Me.mskvlMesesMaximo)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 318)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(714, 265)
        Me.Frame1.TabIndex = 19
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Intervalos"
        '
        'cmdConsultaIntervalo
        '
        Me.cmdConsultaIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaIntervalo.HelpContextID = 99230
        Me.cmdConsultaIntervalo.Image = CType(resources.GetObject("cmdConsultaIntervalo.Image"), System.Drawing.Image)
        Me.cmdConsultaIntervalo.Location = New System.Drawing.Point(311, 10)
        Me.cmdConsultaIntervalo.Name = "cmdConsultaIntervalo"
        Me.cmdConsultaIntervalo.Picture = CType(resources.GetObject("cmdConsultaIntervalo.Picture"), System.Drawing.Image)
        Me.cmdConsultaIntervalo.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaIntervalo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaIntervalo.TabIndex = 60
        Me.cmdConsultaIntervalo.TabStop = False
        Me.cmdConsultaIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaIntervalo.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(9, 32)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(681, 229)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(1, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 45
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.FraGeral)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(673, 201)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Geral"
        '
        'FraGeral
        '
        Me.FraGeral.BackColor = System.Drawing.SystemColors.Control
        Me.FraGeral.Controls.Add(Me.chkAlteracaoDtPeriodoAquisitivo)
        Me.FraGeral.Controls.Add(Me.chkinGeraVacancia)
        Me.FraGeral.Controls.Add(Me.chkinPerdeValeTransporte)
        Me.FraGeral.Controls.Add(Me.chkInPerdeContribSindical)
        Me.FraGeral.Controls.Add(Me.chkAvaliacao)
        Me.FraGeral.Controls.Add(Me.chkPerdeAdiantamento)
        Me.FraGeral.Controls.Add(Me.chkinPerde13Sal)
        Me.FraGeral.Controls.Add(Me.chkinPerdeFerias)
        Me.FraGeral.Controls.Add(Me.chkinPerdeTempoServico)
        Me.FraGeral.Controls.Add(Me.chkInSuspendeFerias)
        Me.FraGeral.Controls.Add(Me.chkInterrompeFerias)
        Me.FraGeral.Controls.Add(Me.chkPagaProporcionalV)
        Me.FraGeral.Controls.Add(Me.chkInDeduzHorasTrab)
        Me.FraGeral.Controls.Add(Me.chkPagaProporcional)
        Me.FraGeral.Controls.Add(Me.mskcdRais)
        Me.FraGeral.Controls.Add(Me.txtcdFGTS)
        Me.FraGeral.Controls.Add(Me.txtcdRetornoSefip)
        Me.FraGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraGeral.Location = New System.Drawing.Point(21, 4)
        Me.FraGeral.Name = "FraGeral"
        Me.FraGeral.Size = New System.Drawing.Size(593, 199)
        Me.FraGeral.TabIndex = 21
        Me.FraGeral.TabStop = False
        '
        'chkAlteracaoDtPeriodoAquisitivo
        '
        Me.chkAlteracaoDtPeriodoAquisitivo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAlteracaoDtPeriodoAquisitivo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAlteracaoDtPeriodoAquisitivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlteracaoDtPeriodoAquisitivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlteracaoDtPeriodoAquisitivo.HelpContextID = 99230
        Me.chkAlteracaoDtPeriodoAquisitivo.Location = New System.Drawing.Point(64, 169)
        Me.chkAlteracaoDtPeriodoAquisitivo.Name = "chkAlteracaoDtPeriodoAquisitivo"
        Me.chkAlteracaoDtPeriodoAquisitivo.Size = New System.Drawing.Size(240, 18)
        Me.chkAlteracaoDtPeriodoAquisitivo.TabIndex = 29
        Me.chkAlteracaoDtPeriodoAquisitivo.Text = "Não Alterar a Data do Período Aquisitivo (&7):"
        Me.chkAlteracaoDtPeriodoAquisitivo.UseVisualStyleBackColor = False
        Me.chkAlteracaoDtPeriodoAquisitivo.Visible = False
        '
        'chkinGeraVacancia
        '
        Me.chkinGeraVacancia.AutoSize = True
        Me.chkinGeraVacancia.BackColor = System.Drawing.SystemColors.Control
        Me.chkinGeraVacancia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinGeraVacancia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinGeraVacancia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinGeraVacancia.HelpContextID = 99230
        Me.chkinGeraVacancia.Location = New System.Drawing.Point(474, 140)
        Me.chkinGeraVacancia.Name = "chkinGeraVacancia"
        Me.chkinGeraVacancia.Size = New System.Drawing.Size(103, 17)
        Me.chkinGeraVacancia.TabIndex = 36
        Me.chkinGeraVacancia.Text = "Gerar &Vacância:"
        Me.chkinGeraVacancia.UseVisualStyleBackColor = False
        '
        'chkinPerdeValeTransporte
        '
        Me.chkinPerdeValeTransporte.AutoSize = True
        Me.chkinPerdeValeTransporte.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeValeTransporte.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeValeTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeValeTransporte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeValeTransporte.HelpContextID = 99230
        Me.chkinPerdeValeTransporte.Location = New System.Drawing.Point(396, 122)
        Me.chkinPerdeValeTransporte.Name = "chkinPerdeValeTransporte"
        Me.chkinPerdeValeTransporte.Size = New System.Drawing.Size(181, 17)
        Me.chkinPerdeValeTransporte.TabIndex = 35
        Me.chkinPerdeValeTransporte.Text = "&Considerar para Vale Transporte:"
        Me.chkinPerdeValeTransporte.UseVisualStyleBackColor = False
        '
        'chkInPerdeContribSindical
        '
        Me.chkInPerdeContribSindical.AutoSize = True
        Me.chkInPerdeContribSindical.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPerdeContribSindical.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPerdeContribSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPerdeContribSindical.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPerdeContribSindical.HelpContextID = 99230
        Me.chkInPerdeContribSindical.Location = New System.Drawing.Point(372, 160)
        Me.chkInPerdeContribSindical.Name = "chkInPerdeContribSindical"
        Me.chkInPerdeContribSindical.Size = New System.Drawing.Size(205, 17)
        Me.chkInPerdeContribSindical.TabIndex = 37
        Me.chkInPerdeContribSindical.Text = "Considerar para Co&ntribuição Sindical:"
        Me.chkInPerdeContribSindical.UseVisualStyleBackColor = False
        '
        'chkAvaliacao
        '
        Me.chkAvaliacao.AutoSize = True
        Me.chkAvaliacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAvaliacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAvaliacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAvaliacao.HelpContextID = 99230
        Me.chkAvaliacao.Location = New System.Drawing.Point(409, 102)
        Me.chkAvaliacao.Name = "chkAvaliacao"
        Me.chkAvaliacao.Size = New System.Drawing.Size(168, 17)
        Me.chkAvaliacao.TabIndex = 34
        Me.chkAvaliacao.Text = "Considerar para Avaliação (&8):"
        Me.chkAvaliacao.UseVisualStyleBackColor = False
        '
        'chkPerdeAdiantamento
        '
        Me.chkPerdeAdiantamento.AutoSize = True
        Me.chkPerdeAdiantamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkPerdeAdiantamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPerdeAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPerdeAdiantamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPerdeAdiantamento.HelpContextID = 99230
        Me.chkPerdeAdiantamento.Location = New System.Drawing.Point(361, 84)
        Me.chkPerdeAdiantamento.Name = "chkPerdeAdiantamento"
        Me.chkPerdeAdiantamento.Size = New System.Drawing.Size(216, 17)
        Me.chkPerdeAdiantamento.TabIndex = 33
        Me.chkPerdeAdiantamento.Text = "Considerar para perda do Adianta&mento:"
        Me.chkPerdeAdiantamento.UseVisualStyleBackColor = False
        '
        'chkinPerde13Sal
        '
        Me.chkinPerde13Sal.AutoSize = True
        Me.chkinPerde13Sal.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerde13Sal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerde13Sal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerde13Sal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerde13Sal.HelpContextID = 99230
        Me.chkinPerde13Sal.Location = New System.Drawing.Point(334, 64)
        Me.chkinPerde13Sal.Name = "chkinPerde13Sal"
        Me.chkinPerde13Sal.Size = New System.Drawing.Size(243, 17)
        Me.chkinPerde13Sal.TabIndex = 32
        Me.chkinPerde13Sal.Text = "Considerar para perda de avos do &13º Salário:"
        Me.chkinPerde13Sal.UseVisualStyleBackColor = False
        '
        'chkinPerdeFerias
        '
        Me.chkinPerdeFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeFerias.HelpContextID = 99230
        Me.chkinPerdeFerias.Location = New System.Drawing.Point(120, 114)
        Me.chkinPerdeFerias.Name = "chkinPerdeFerias"
        Me.chkinPerdeFerias.Size = New System.Drawing.Size(184, 18)
        Me.chkinPerdeFerias.TabIndex = 26
        Me.chkinPerdeFerias.Text = "Considerar para &Perda de Férias:"
        Me.chkinPerdeFerias.UseVisualStyleBackColor = False
        Me.chkinPerdeFerias.Visible = False
        '
        'chkinPerdeTempoServico
        '
        Me.chkinPerdeTempoServico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPerdeTempoServico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPerdeTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPerdeTempoServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPerdeTempoServico.HelpContextID = 99230
        Me.chkinPerdeTempoServico.Location = New System.Drawing.Point(61, 96)
        Me.chkinPerdeTempoServico.Name = "chkinPerdeTempoServico"
        Me.chkinPerdeTempoServico.Size = New System.Drawing.Size(243, 18)
        Me.chkinPerdeTempoServico.TabIndex = 25
        Me.chkinPerdeTempoServico.Text = "Considerar para Perda do &Tempo de Serviço:"
        Me.chkinPerdeTempoServico.UseVisualStyleBackColor = False
        '
        'chkInSuspendeFerias
        '
        Me.chkInSuspendeFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInSuspendeFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInSuspendeFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInSuspendeFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInSuspendeFerias.HelpContextID = 99230
        Me.chkInSuspendeFerias.Location = New System.Drawing.Point(-1, 132)
        Me.chkInSuspendeFerias.Name = "chkInSuspendeFerias"
        Me.chkInSuspendeFerias.Size = New System.Drawing.Size(305, 18)
        Me.chkInSuspendeFerias.TabIndex = 27
        Me.chkInSuspendeFerias.Text = "Considerar p/ S&uspensão/Prorrogação Período Aquisitivo:"
        Me.chkInSuspendeFerias.UseVisualStyleBackColor = False
        Me.chkInSuspendeFerias.Visible = False
        '
        'chkInterrompeFerias
        '
        Me.chkInterrompeFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInterrompeFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInterrompeFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInterrompeFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInterrompeFerias.HelpContextID = 99230
        Me.chkInterrompeFerias.Location = New System.Drawing.Point(36, 151)
        Me.chkInterrompeFerias.Name = "chkInterrompeFerias"
        Me.chkInterrompeFerias.Size = New System.Drawing.Size(268, 18)
        Me.chkInterrompeFerias.TabIndex = 28
        Me.chkInterrompeFerias.Text = "Considerar para Interrupção do Período A&quisitivo:"
        Me.chkInterrompeFerias.UseVisualStyleBackColor = False
        Me.chkInterrompeFerias.Visible = False
        '
        'chkPagaProporcionalV
        '
        Me.chkPagaProporcionalV.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaProporcionalV.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPagaProporcionalV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaProporcionalV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaProporcionalV.HelpContextID = 99230
        Me.chkPagaProporcionalV.Location = New System.Drawing.Point(81, 78)
        Me.chkPagaProporcionalV.Name = "chkPagaProporcionalV"
        Me.chkPagaProporcionalV.Size = New System.Drawing.Size(223, 18)
        Me.chkPagaProporcionalV.TabIndex = 24
        Me.chkPagaProporcionalV.Text = "Conside&rar Proporcional para Vantagens:"
        Me.chkPagaProporcionalV.UseVisualStyleBackColor = False
        '
        'chkInDeduzHorasTrab
        '
        Me.chkInDeduzHorasTrab.BackColor = System.Drawing.SystemColors.Control
        Me.chkInDeduzHorasTrab.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInDeduzHorasTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInDeduzHorasTrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInDeduzHorasTrab.HelpContextID = 99230
        Me.chkInDeduzHorasTrab.Location = New System.Drawing.Point(122, 40)
        Me.chkInDeduzHorasTrab.Name = "chkInDeduzHorasTrab"
        Me.chkInDeduzHorasTrab.Size = New System.Drawing.Size(182, 18)
        Me.chkInDeduzHorasTrab.TabIndex = 22
        Me.chkInDeduzHorasTrab.Text = "Deduzir das &Horas Trabalhadas:"
        Me.chkInDeduzHorasTrab.UseVisualStyleBackColor = False
        '
        'chkPagaProporcional
        '
        Me.chkPagaProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaProporcional.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPagaProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaProporcional.HelpContextID = 99230
        Me.chkPagaProporcional.Location = New System.Drawing.Point(77, 59)
        Me.chkPagaProporcional.Name = "chkPagaProporcional"
        Me.chkPagaProporcional.Size = New System.Drawing.Size(227, 18)
        Me.chkPagaProporcional.TabIndex = 23
        Me.chkPagaProporcional.Text = "Considerar Proporcional para Pr&oventos:"
        Me.chkPagaProporcional.UseVisualStyleBackColor = False
        '
        'mskcdRais
        '
        Me.mskcdRais.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdRais.Caption = "Código para RAIS:"
        Me.mskcdRais.ConsiderNullAsZero = False
        Me.mskcdRais.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRais.HelpContextID = 99230
        Me.mskcdRais.KeyPreview = True
        Me.mskcdRais.Location = New System.Drawing.Point(184, 16)
        Me.mskcdRais.Mask = "#0"
        Me.mskcdRais.Name = "mskcdRais"
        Me.mskcdRais.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdRais.Size = New System.Drawing.Size(120, 20)
        Me.mskcdRais.TabIndex = 21
        '
        'txtcdFGTS
        '
        Me.txtcdFGTS.Caption = "Código de Afastamento para SEFIP:"
        Me.txtcdFGTS.ConsiderNullAsZero = False
        Me.txtcdFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdFGTS.HelpContextID = 99230
        Me.txtcdFGTS.KeyPreview = True
        Me.txtcdFGTS.Location = New System.Drawing.Point(356, 16)
        Me.txtcdFGTS.MaxLength = 4
        Me.txtcdFGTS.Name = "txtcdFGTS"
        Me.txtcdFGTS.Size = New System.Drawing.Size(221, 20)
        Me.txtcdFGTS.TabIndex = 30
        '
        'txtcdRetornoSefip
        '
        Me.txtcdRetornoSefip.Caption = "Código de Retorno para SEFIP:"
        Me.txtcdRetornoSefip.ConsiderNullAsZero = False
        Me.txtcdRetornoSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdRetornoSefip.HelpContextID = 99230
        Me.txtcdRetornoSefip.KeyPreview = True
        Me.txtcdRetornoSefip.Location = New System.Drawing.Point(376, 40)
        Me.txtcdRetornoSefip.MaxLength = 4
        Me.txtcdRetornoSefip.Name = "txtcdRetornoSefip"
        Me.txtcdRetornoSefip.Size = New System.Drawing.Size(201, 20)
        Me.txtcdRetornoSefip.TabIndex = 31
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.FraVerbas)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(673, 201)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Verbas"
        '
        'FraVerbas
        '
        Me.FraVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.FraVerbas.Controls.Add(Me.chkinContaFevAte30)
        Me.FraVerbas.Controls.Add(Me.chkinContaAte31)
        Me.FraVerbas.Controls.Add(Me.fraVerba0)
        Me.FraVerbas.Controls.Add(Me.fraVerba3)
        Me.FraVerbas.Controls.Add(Me.fraVerba2)
        Me.FraVerbas.Controls.Add(Me.fraVerba1)
        Me.FraVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraVerbas.Location = New System.Drawing.Point(12, 4)
        Me.FraVerbas.Name = "FraVerbas"
        Me.FraVerbas.Size = New System.Drawing.Size(621, 199)
        Me.FraVerbas.TabIndex = 42
        Me.FraVerbas.TabStop = False
        '
        'chkinContaFevAte30
        '
        Me.chkinContaFevAte30.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaFevAte30.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContaFevAte30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaFevAte30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaFevAte30.HelpContextID = 99230
        Me.chkinContaFevAte30.Location = New System.Drawing.Point(128, 182)
        Me.chkinContaFevAte30.Name = "chkinContaFevAte30"
        Me.chkinContaFevAte30.Size = New System.Drawing.Size(489, 18)
        Me.chkinContaFevAte30.TabIndex = 43
        Me.chkinContaFevAte30.Text = " Para Escalas com opção de A&juste (mês fevereiro para 30 dias), contar os dias a" & _
    "fastados até 3&0:"
        Me.chkinContaFevAte30.UseVisualStyleBackColor = False
        '
        'chkinContaAte31
        '
        Me.chkinContaAte31.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaAte31.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContaAte31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaAte31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaAte31.HelpContextID = 99230
        Me.chkinContaAte31.Location = New System.Drawing.Point(131, 167)
        Me.chkinContaAte31.Name = "chkinContaAte31"
        Me.chkinContaAte31.Size = New System.Drawing.Size(486, 18)
        Me.chkinContaAte31.TabIndex = 42
        Me.chkinContaAte31.Text = "          Para Escalas com opção de ajuste (mês 31 para 30 dias), contar os dias a" & _
    "fastados até &31:"
        Me.chkinContaAte31.UseVisualStyleBackColor = False
        '
        'fraVerba0
        '
        Me.fraVerba0.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba0.Controls.Add(Me.mskcdVerba0)
        Me.fraVerba0.Controls.Add(Me.lblCategoria)
        Me.fraVerba0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba0.Location = New System.Drawing.Point(6, 9)
        Me.fraVerba0.Name = "fraVerba0"
        Me.fraVerba0.Size = New System.Drawing.Size(611, 37)
        Me.fraVerba0.TabIndex = 38
        Me.fraVerba0.TabStop = False
        Me.fraVerba0.Text = "Horas Trabalhadas"
        '
        'mskcdVerba0
        '
        Me.mskcdVerba0.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba0.Caption = "Verba:"
        Me.mskcdVerba0.ConsiderNullAsZero = False
        Me.mskcdVerba0.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba0.DescriptionLength = 35
        Me.mskcdVerba0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba0.HelpButton = True
        Me.mskcdVerba0.HelpContextID = 99230
        Me.mskcdVerba0.KeyPreview = True
        Me.mskcdVerba0.Location = New System.Drawing.Point(18, 13)
        Me.mskcdVerba0.Mask = "###0"
        Me.mskcdVerba0.Name = "mskcdVerba0"
        Me.mskcdVerba0.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdVerba0.Size = New System.Drawing.Size(494, 20)
        Me.mskcdVerba0.TabIndex = 38
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(537, 15)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(69, 13)
        Me.lblCategoria.TabIndex = 78
        Me.lblCategoria.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraVerba3
        '
        Me.fraVerba3.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba3.Controls.Add(Me.mskcdVerba3)
        Me.fraVerba3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba3.Location = New System.Drawing.Point(4, 126)
        Me.fraVerba3.Name = "fraVerba3"
        Me.fraVerba3.Size = New System.Drawing.Size(613, 37)
        Me.fraVerba3.TabIndex = 41
        Me.fraVerba3.TabStop = False
        Me.fraVerba3.Text = "Horas Excedentes Noturnas"
        '
        'mskcdVerba3
        '
        Me.mskcdVerba3.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba3.Caption = "Verba:"
        Me.mskcdVerba3.ConsiderNullAsZero = False
        Me.mskcdVerba3.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba3.DescriptionLength = 42
        Me.mskcdVerba3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba3.HelpButton = True
        Me.mskcdVerba3.HelpContextID = 99230
        Me.mskcdVerba3.KeyPreview = True
        Me.mskcdVerba3.Location = New System.Drawing.Point(20, 15)
        Me.mskcdVerba3.Mask = "###0"
        Me.mskcdVerba3.Name = "mskcdVerba3"
        Me.mskcdVerba3.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdVerba3.Size = New System.Drawing.Size(572, 20)
        Me.mskcdVerba3.TabIndex = 41
        '
        'fraVerba2
        '
        Me.fraVerba2.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba2.Controls.Add(Me.mskcdVerba1)
        Me.fraVerba2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba2.Location = New System.Drawing.Point(6, 48)
        Me.fraVerba2.Name = "fraVerba2"
        Me.fraVerba2.Size = New System.Drawing.Size(611, 39)
        Me.fraVerba2.TabIndex = 39
        Me.fraVerba2.TabStop = False
        Me.fraVerba2.Text = "Horas Adicional Noturno"
        '
        'mskcdVerba1
        '
        Me.mskcdVerba1.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba1.Caption = "Verba:"
        Me.mskcdVerba1.ConsiderNullAsZero = False
        Me.mskcdVerba1.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba1.DescriptionLength = 42
        Me.mskcdVerba1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba1.HelpButton = True
        Me.mskcdVerba1.HelpContextID = 99230
        Me.mskcdVerba1.KeyPreview = True
        Me.mskcdVerba1.Location = New System.Drawing.Point(18, 15)
        Me.mskcdVerba1.Mask = "###0"
        Me.mskcdVerba1.Name = "mskcdVerba1"
        Me.mskcdVerba1.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdVerba1.Size = New System.Drawing.Size(572, 20)
        Me.mskcdVerba1.TabIndex = 39
        '
        'fraVerba1
        '
        Me.fraVerba1.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba1.Controls.Add(Me.mskcdVerba2)
        Me.fraVerba1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba1.Location = New System.Drawing.Point(4, 88)
        Me.fraVerba1.Name = "fraVerba1"
        Me.fraVerba1.Size = New System.Drawing.Size(613, 37)
        Me.fraVerba1.TabIndex = 40
        Me.fraVerba1.TabStop = False
        Me.fraVerba1.Text = "Horas Excedentes Diurnas"
        '
        'mskcdVerba2
        '
        Me.mskcdVerba2.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba2.Caption = "Verba:"
        Me.mskcdVerba2.ConsiderNullAsZero = False
        Me.mskcdVerba2.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba2.DescriptionLength = 42
        Me.mskcdVerba2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba2.HelpButton = True
        Me.mskcdVerba2.HelpContextID = 99230
        Me.mskcdVerba2.KeyPreview = True
        Me.mskcdVerba2.Location = New System.Drawing.Point(20, 12)
        Me.mskcdVerba2.Mask = "###0"
        Me.mskcdVerba2.Name = "mskcdVerba2"
        Me.mskcdVerba2.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdVerba2.Size = New System.Drawing.Size(572, 20)
        Me.mskcdVerba2.TabIndex = 40
        '
        'cmdUltimoIntervalo
        '
        Me.cmdUltimoIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoIntervalo.HelpContextID = 99230
        Me.cmdUltimoIntervalo.Image = CType(resources.GetObject("cmdUltimoIntervalo.Image"), System.Drawing.Image)
        Me.cmdUltimoIntervalo.Location = New System.Drawing.Point(381, 10)
        Me.cmdUltimoIntervalo.Name = "cmdUltimoIntervalo"
        Me.cmdUltimoIntervalo.Picture = CType(resources.GetObject("cmdUltimoIntervalo.Picture"), System.Drawing.Image)
        Me.cmdUltimoIntervalo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoIntervalo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoIntervalo.TabIndex = 59
        Me.cmdUltimoIntervalo.TabStop = False
        Me.cmdUltimoIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoIntervalo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroIntervalo
        '
        Me.cmdPrimeiroIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroIntervalo.HelpContextID = 99230
        Me.cmdPrimeiroIntervalo.Image = CType(resources.GetObject("cmdPrimeiroIntervalo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroIntervalo.Location = New System.Drawing.Point(330, 10)
        Me.cmdPrimeiroIntervalo.Name = "cmdPrimeiroIntervalo"
        Me.cmdPrimeiroIntervalo.Picture = CType(resources.GetObject("cmdPrimeiroIntervalo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIntervalo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIntervalo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroIntervalo.TabIndex = 58
        Me.cmdPrimeiroIntervalo.TabStop = False
        Me.cmdPrimeiroIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroIntervalo.UseVisualStyleBackColor = False
        '
        'cmdIntervaloAnterior
        '
        Me.cmdIntervaloAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdIntervaloAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIntervaloAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIntervaloAnterior.HelpContextID = 99230
        Me.cmdIntervaloAnterior.Image = CType(resources.GetObject("cmdIntervaloAnterior.Image"), System.Drawing.Image)
        Me.cmdIntervaloAnterior.Location = New System.Drawing.Point(347, 10)
        Me.cmdIntervaloAnterior.Name = "cmdIntervaloAnterior"
        Me.cmdIntervaloAnterior.Picture = CType(resources.GetObject("cmdIntervaloAnterior.Picture"), System.Drawing.Image)
        Me.cmdIntervaloAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIntervaloAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdIntervaloAnterior.TabIndex = 57
        Me.cmdIntervaloAnterior.TabStop = False
        Me.cmdIntervaloAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIntervaloAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoIntervalo
        '
        Me.cmdProximoIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIntervalo.HelpContextID = 99230
        Me.cmdProximoIntervalo.Image = CType(resources.GetObject("cmdProximoIntervalo.Image"), System.Drawing.Image)
        Me.cmdProximoIntervalo.Location = New System.Drawing.Point(364, 10)
        Me.cmdProximoIntervalo.Name = "cmdProximoIntervalo"
        Me.cmdProximoIntervalo.Picture = CType(resources.GetObject("cmdProximoIntervalo.Picture"), System.Drawing.Image)
        Me.cmdProximoIntervalo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoIntervalo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoIntervalo.TabIndex = 56
        Me.cmdProximoIntervalo.TabStop = False
        Me.cmdProximoIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoIntervalo.UseVisualStyleBackColor = False
        '
        'mskvlMesesMinimo
        '
        Me.mskvlMesesMinimo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskvlMesesMinimo.Caption = "Período (dias):  De:"
        Me.mskvlMesesMinimo.ConsiderNullAsZero = False
        Me.mskvlMesesMinimo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskvlMesesMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMesesMinimo.HelpContextID = 99230
        Me.mskvlMesesMinimo.KeyPreview = True
        Me.mskvlMesesMinimo.Location = New System.Drawing.Point(106, 10)
        Me.mskvlMesesMinimo.Mask = "#####"
        Me.mskvlMesesMinimo.Name = "mskvlMesesMinimo"
        Me.mskvlMesesMinimo.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskvlMesesMinimo.Size = New System.Drawing.Size(139, 20)
        Me.mskvlMesesMinimo.TabIndex = 19
        '
        'mskvlMesesMaximo
        '
        Me.mskvlMesesMaximo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskvlMesesMaximo.Caption = "até:"
        Me.mskvlMesesMaximo.ConsiderNullAsZero = False
        Me.mskvlMesesMaximo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskvlMesesMaximo.Enabled = False
        Me.mskvlMesesMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMesesMaximo.HelpContextID = 99230
        Me.mskvlMesesMaximo.KeyPreview = True
        Me.mskvlMesesMaximo.Location = New System.Drawing.Point(243, 10)
        Me.mskvlMesesMaximo.Mask = "####"
        Me.mskvlMesesMaximo.Name = "mskvlMesesMaximo"
        Me.mskvlMesesMaximo.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskvlMesesMaximo.Size = New System.Drawing.Size(66, 20)
        Me.mskvlMesesMaximo.TabIndex = 20
        '
        'fraVerba4
        '
        Me.fraVerba4.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba4.Controls.Add(Me.msknrMesCalculo)
        Me.fraVerba4.Controls.Add(Me.mskcdVerba4)
        Me.fraVerba4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba4.Location = New System.Drawing.Point(6, 147)
        Me.fraVerba4.Name = "fraVerba4"
        Me.fraVerba4.Size = New System.Drawing.Size(714, 37)
        Me.fraVerba4.TabIndex = 5
        Me.fraVerba4.TabStop = False
        Me.fraVerba4.Text = "Dias de afastamento no ano"
        '
        'msknrMesCalculo
        '
        Me.msknrMesCalculo.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrMesCalculo.Caption = "Mês do cálculo:"
        Me.msknrMesCalculo.ConsiderNullAsZero = False
        Me.msknrMesCalculo.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrMesCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesCalculo.HelpContextID = 99230
        Me.msknrMesCalculo.KeyPreview = True
        Me.msknrMesCalculo.Location = New System.Drawing.Point(516, 12)
        Me.msknrMesCalculo.Mask = "#0"
        Me.msknrMesCalculo.Name = "msknrMesCalculo"
        Me.msknrMesCalculo.Size = New System.Drawing.Size(123, 21)
        Me.msknrMesCalculo.TabIndex = 6
        '
        'mskcdVerba4
        '
        Me.mskcdVerba4.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba4.Caption = "Verba:"
        Me.mskcdVerba4.ConsiderNullAsZero = False
        Me.mskcdVerba4.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba4.DescriptionLength = 32
        Me.mskcdVerba4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba4.HelpButton = True
        Me.mskcdVerba4.HelpContextID = 99230
        Me.mskcdVerba4.KeyPreview = True
        Me.mskcdVerba4.Location = New System.Drawing.Point(17, 13)
        Me.mskcdVerba4.Mask = "###0"
        Me.mskcdVerba4.Name = "mskcdVerba4"
        Me.mskcdVerba4.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdVerba4.Size = New System.Drawing.Size(462, 20)
        Me.mskcdVerba4.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(729, 39)
        Me.sbbButtonBar.TabIndex = 44
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.ChkConsideraAuxDoencaINSS)
        Me.Frame2.Controls.Add(Me.chkinBloqueioAfastamento)
        Me.Frame2.Controls.Add(Me.chkinAfastMaternidadeFundoPrev)
        Me.Frame2.Controls.Add(Me.chkinPagaSalFamInicio)
        Me.Frame2.Controls.Add(Me.ChkInConsideraSEFIP)
        Me.Frame2.Controls.Add(Me.chkinMovCedencia)
        Me.Frame2.Controls.Add(Me.cboinAcaoOcorrencia)
        Me.Frame2.Controls.Add(Me.chkConsiderarCIDMesmoAfastamento)
        Me.Frame2.Controls.Add(Me.ChkProrrogaMaternidade)
        Me.Frame2.Controls.Add(Me.chkinDesconsideraAfastAnt)
        Me.Frame2.Controls.Add(Me.mskReincidenciaSefip)
        Me.Frame2.Controls.Add(Me.msknrDiasReincidenciaAfast)
        Me.Frame2.Controls.Add(Me.msknrOcorrencia)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(6, 172)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(714, 145)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        '
        'ChkConsideraAuxDoencaINSS
        '
        Me.ChkConsideraAuxDoencaINSS.AutoSize = True
        Me.ChkConsideraAuxDoencaINSS.BackColor = System.Drawing.SystemColors.Control
        Me.ChkConsideraAuxDoencaINSS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkConsideraAuxDoencaINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkConsideraAuxDoencaINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkConsideraAuxDoencaINSS.Location = New System.Drawing.Point(349, 100)
        Me.ChkConsideraAuxDoencaINSS.Name = "ChkConsideraAuxDoencaINSS"
        Me.ChkConsideraAuxDoencaINSS.Size = New System.Drawing.Size(358, 17)
        Me.ChkConsideraAuxDoencaINSS.TabIndex = 17
        Me.ChkConsideraAuxDoencaINSS.Text = "Considerar como Au&xílio Doença/Acidente de Trabalho para o INSS:  "
        Me.ChkConsideraAuxDoencaINSS.UseVisualStyleBackColor = False
        '
        'chkinBloqueioAfastamento
        '
        Me.chkinBloqueioAfastamento.AutoSize = True
        Me.chkinBloqueioAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkinBloqueioAfastamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinBloqueioAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinBloqueioAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinBloqueioAfastamento.Location = New System.Drawing.Point(5, 38)
        Me.chkinBloqueioAfastamento.Name = "chkinBloqueioAfastamento"
        Me.chkinBloqueioAfastamento.Size = New System.Drawing.Size(285, 17)
        Me.chkinBloqueioAfastamento.TabIndex = 8
        Me.chkinBloqueioAfastamento.Text = "Movimento de Importação &bloqueado por Afastamento:"
        Me.chkinBloqueioAfastamento.UseVisualStyleBackColor = False
        '
        'chkinAfastMaternidadeFundoPrev
        '
        Me.chkinAfastMaternidadeFundoPrev.AutoSize = True
        Me.chkinAfastMaternidadeFundoPrev.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAfastMaternidadeFundoPrev.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAfastMaternidadeFundoPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAfastMaternidadeFundoPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAfastMaternidadeFundoPrev.Location = New System.Drawing.Point(18, 54)
        Me.chkinAfastMaternidadeFundoPrev.Name = "chkinAfastMaternidadeFundoPrev"
        Me.chkinAfastMaternidadeFundoPrev.Size = New System.Drawing.Size(272, 17)
        Me.chkinAfastMaternidadeFundoPrev.TabIndex = 9
        Me.chkinAfastMaternidadeFundoPrev.Text = "Afastamento Maternidade no &Fundo de Previdência:"
        Me.chkinAfastMaternidadeFundoPrev.UseVisualStyleBackColor = False
        '
        'chkinPagaSalFamInicio
        '
        Me.chkinPagaSalFamInicio.AutoSize = True
        Me.chkinPagaSalFamInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaSalFamInicio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPagaSalFamInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaSalFamInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaSalFamInicio.Location = New System.Drawing.Point(399, 38)
        Me.chkinPagaSalFamInicio.Name = "chkinPagaSalFamInicio"
        Me.chkinPagaSalFamInicio.Size = New System.Drawing.Size(308, 17)
        Me.chkinPagaSalFamInicio.TabIndex = 14
        Me.chkinPagaSalFamInicio.Text = "Paga Salário Família somente no início do Afastamento (&5) :"
        Me.chkinPagaSalFamInicio.UseVisualStyleBackColor = False
        '
        'ChkInConsideraSEFIP
        '
        Me.ChkInConsideraSEFIP.AutoSize = True
        Me.ChkInConsideraSEFIP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInConsideraSEFIP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkInConsideraSEFIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInConsideraSEFIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInConsideraSEFIP.Location = New System.Drawing.Point(480, 56)
        Me.ChkInConsideraSEFIP.Name = "ChkInConsideraSEFIP"
        Me.ChkInConsideraSEFIP.Size = New System.Drawing.Size(227, 17)
        Me.ChkInConsideraSEFIP.TabIndex = 15
        Me.ChkInConsideraSEFIP.Text = "Considera o afastamento para o SEFIP (&6):"
        Me.ChkInConsideraSEFIP.UseVisualStyleBackColor = False
        '
        'chkinMovCedencia
        '
        Me.chkinMovCedencia.AutoSize = True
        Me.chkinMovCedencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMovCedencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinMovCedencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMovCedencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMovCedencia.Location = New System.Drawing.Point(560, 17)
        Me.chkinMovCedencia.Name = "chkinMovCedencia"
        Me.chkinMovCedencia.Size = New System.Drawing.Size(147, 17)
        Me.chkinMovCedencia.TabIndex = 13
        Me.chkinMovCedencia.Text = "Movimento de Ce&dência: "
        Me.chkinMovCedencia.UseVisualStyleBackColor = False
        '
        'cboinAcaoOcorrencia
        '
        Me.cboinAcaoOcorrencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinAcaoOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinAcaoOcorrencia.HelpContextID = 99230
        Me.cboinAcaoOcorrencia.Location = New System.Drawing.Point(307, 16)
        Me.cboinAcaoOcorrencia.Name = "cboinAcaoOcorrencia"
        Me.cboinAcaoOcorrencia.Size = New System.Drawing.Size(107, 21)
        Me.cboinAcaoOcorrencia.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinAcaoOcorrencia.TabIndex = 90
        '
        'chkConsiderarCIDMesmoAfastamento
        '
        Me.chkConsiderarCIDMesmoAfastamento.AutoSize = True
        Me.chkConsiderarCIDMesmoAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarCIDMesmoAfastamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConsiderarCIDMesmoAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarCIDMesmoAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarCIDMesmoAfastamento.Location = New System.Drawing.Point(36, 70)
        Me.chkConsiderarCIDMesmoAfastamento.Name = "chkConsiderarCIDMesmoAfastamento"
        Me.chkConsiderarCIDMesmoAfastamento.Size = New System.Drawing.Size(254, 17)
        Me.chkConsiderarCIDMesmoAfastamento.TabIndex = 10
        Me.chkConsiderarCIDMesmoAfastamento.Text = "Considerar o CID para o mesmo afastamento (&2):"
        Me.chkConsiderarCIDMesmoAfastamento.UseVisualStyleBackColor = False
        '
        'ChkProrrogaMaternidade
        '
        Me.ChkProrrogaMaternidade.AutoSize = True
        Me.ChkProrrogaMaternidade.BackColor = System.Drawing.SystemColors.Control
        Me.ChkProrrogaMaternidade.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkProrrogaMaternidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkProrrogaMaternidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkProrrogaMaternidade.HelpContextID = 99230
        Me.ChkProrrogaMaternidade.Location = New System.Drawing.Point(401, 118)
        Me.ChkProrrogaMaternidade.Name = "ChkProrrogaMaternidade"
        Me.ChkProrrogaMaternidade.Size = New System.Drawing.Size(306, 17)
        Me.ChkProrrogaMaternidade.TabIndex = 18
        Me.ChkProrrogaMaternidade.Text = "Considerar para &Prorrogação do Afastamento Maternidade: "
        Me.ChkProrrogaMaternidade.UseVisualStyleBackColor = False
        '
        'chkinDesconsideraAfastAnt
        '
        Me.chkinDesconsideraAfastAnt.AutoSize = True
        Me.chkinDesconsideraAfastAnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkinDesconsideraAfastAnt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinDesconsideraAfastAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinDesconsideraAfastAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinDesconsideraAfastAnt.Location = New System.Drawing.Point(16, 118)
        Me.chkinDesconsideraAfastAnt.Name = "chkinDesconsideraAfastAnt"
        Me.chkinDesconsideraAfastAnt.Size = New System.Drawing.Size(385, 17)
        Me.chkinDesconsideraAfastAnt.TabIndex = 12
        Me.chkinDesconsideraAfastAnt.Text = "Desconsiderar afastamento anterior ao número de dias para reincidência (&7):"
        Me.chkinDesconsideraAfastAnt.UseVisualStyleBackColor = False
        '
        'mskReincidenciaSefip
        '
        Me.mskReincidenciaSefip.Caption = "Código de reincidência no mesmo Afastamento do SEFIP:"
        Me.mskReincidenciaSefip.ConsiderNullAsZero = False
        Me.mskReincidenciaSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskReincidenciaSefip.KeyPreview = True
        Me.mskReincidenciaSefip.Location = New System.Drawing.Point(398, 76)
        Me.mskReincidenciaSefip.MaxLength = 2
        Me.mskReincidenciaSefip.Name = "mskReincidenciaSefip"
        Me.mskReincidenciaSefip.Size = New System.Drawing.Size(309, 21)
        Me.mskReincidenciaSefip.TabIndex = 16
        '
        'msknrDiasReincidenciaAfast
        '
        Me.msknrDiasReincidenciaAfast.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrDiasReincidenciaAfast.Caption = "Número de dias para considerar mesmo Afastamento:"
        Me.msknrDiasReincidenciaAfast.ConsiderNullAsZero = False
        Me.msknrDiasReincidenciaAfast.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrDiasReincidenciaAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiasReincidenciaAfast.KeyPreview = True
        Me.msknrDiasReincidenciaAfast.Location = New System.Drawing.Point(16, 92)
        Me.msknrDiasReincidenciaAfast.Mask = "#0"
        Me.msknrDiasReincidenciaAfast.Name = "msknrDiasReincidenciaAfast"
        Me.msknrDiasReincidenciaAfast.Size = New System.Drawing.Size(283, 21)
        Me.msknrDiasReincidenciaAfast.TabIndex = 11
        '
        'msknrOcorrencia
        '
        Me.msknrOcorrencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrOcorrencia.Caption = "Número Máximo de Ocorrências para Afastamento:"
        Me.msknrOcorrencia.ConsiderNullAsZero = False
        Me.msknrOcorrencia.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcorrencia.KeyPreview = True
        Me.msknrOcorrencia.Location = New System.Drawing.Point(27, 16)
        Me.msknrOcorrencia.Mask = "#0"
        Me.msknrOcorrencia.Name = "msknrOcorrencia"
        Me.msknrOcorrencia.Size = New System.Drawing.Size(271, 20)
        Me.msknrOcorrencia.TabIndex = 7
        '
        'frmMotivoAfastamento
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(729, 605)
        Me.Controls.Add(Me.fraPeriodoIntervalo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraVerba4)
        Me.Controls.Add(Me.Frame2)
        Me.HelpContextID = 99230
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(367, 140)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMotivoAfastamento"
        Me.ScaleHeight = 9075.0!
        Me.ScaleMode = VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 10796.19!
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasCM"
        Me.Text = "Motivo Afastamento Verba"
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsAfastamentoTempESocial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMotivoDoAfastamentoTemporario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fraPeriodoIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodoIntervalo.ResumeLayout(False)
        Me.fraPeriodo1.ResumeLayout(False)
        CType(Me.trgPeriodoIntervalos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.FraGeral.ResumeLayout(False)
        Me.FraGeral.PerformLayout()
        CType(Me.mskcdRais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdRetornoSefip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.FraVerbas.ResumeLayout(False)
        Me.fraVerba0.ResumeLayout(False)
        CType(Me.mskcdVerba0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba3.ResumeLayout(False)
        CType(Me.mskcdVerba3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba2.ResumeLayout(False)
        CType(Me.mskcdVerba1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba1.ResumeLayout(False)
        CType(Me.mskcdVerba2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMesesMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMesesMaximo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba4.ResumeLayout(False)
        CType(Me.msknrMesCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.mskReincidenciaSefip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDiasReincidenciaAfast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcorrencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub 
End Class
