<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcertoRendimento
  Inherits Torravo.GP.frmBase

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
    Me.components = New System.ComponentModel.Container()
    Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAcertoRendimento))
    Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.fraProcessoRRA = New SUControls.SUFrame()
    Me.trgProcessoRRA = New SUControls.SUGrid()
    Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
    Me.cmdUltimoSubtopico = New SUControls.SUFocusButton()
    Me.cmdPrimeiroSubtopico = New SUControls.SUFocusButton()
    Me.cmdSubtopicoAnterior = New SUControls.SUFocusButton()
    Me.cmdProximoSubtopico = New SUControls.SUFocusButton()
    Me.cmdUltimoTopico = New SUControls.SUFocusButton()
    Me.cmdPrimeiroTopico = New SUControls.SUFocusButton()
    Me.cmdTopicoAnterior = New SUControls.SUFocusButton()
    Me.cmdProximoTopico = New SUControls.SUFocusButton()
    Me.tgrVerba = New SUControls.SUGrid()
    Me.mskSqContrato = New SUControls.SUMask()
    Me.txtNmFuncionario = New SUControls.SUMask()
    Me.txtCdMatricula = New SUControls.SUMask()
    Me.mskNrCpf = New SUControls.SUMask()
    Me.tgrnrCampo = New SUControls.SUGrid()
    Me.mskcdSubTopico = New SUControls.SUMask()
    Me.mskcdTopico = New SUControls.SUMask()
    Me.mskAnoBase = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskCdBeneficiario = New SUControls.SUMask()
    Me.lbldsSubTopico = New SUControls.SULabel()
    Me.lbldsTopico = New SUControls.SULabel()
    Me.fraProcessoRRA.SuspendLayout()
    CType(Me.trgProcessoRRA, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdSubTopico, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdBeneficiario, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraProcessoRRA
    '
    Me.fraProcessoRRA.BackColor = System.Drawing.SystemColors.Control
    Me.fraProcessoRRA.Controls.Add(Me.trgProcessoRRA)
    Me.fraProcessoRRA.Enabled = False
    Me.fraProcessoRRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraProcessoRRA.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraProcessoRRA.Location = New System.Drawing.Point(4, 408)
    Me.fraProcessoRRA.Name = "fraProcessoRRA"
    Me.fraProcessoRRA.Size = New System.Drawing.Size(517, 93)
    Me.fraProcessoRRA.TabIndex = 32
    Me.fraProcessoRRA.TabStop = False
    Me.fraProcessoRRA.Text = "Processos de RRA"
    '
    'trgProcessoRRA
    '
    Me.trgProcessoRRA.AutoRedraw = True
    Me.trgProcessoRRA.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgProcessoRRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgProcessoRRA.KeyPreview = True
    SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn1.Editable = True
    SuGridColumn1.Header = "Número do Processo"
    SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
    SuGridColumn1.Length = 20
    SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn1.VListStyle = 0
    SuGridColumn1.Width = 38
    SuGridColumn1.ZeroIsValid = False
    SuGridLayout1.Columns.Add(SuGridColumn1)
    Me.trgProcessoRRA.Layouts.Add(SuGridLayout1)
    Me.trgProcessoRRA.LineInsertType = SUControls.SUGridLineInsertType.AfterSelectedRow
    Me.trgProcessoRRA.Location = New System.Drawing.Point(8, 16)
    Me.trgProcessoRRA.Name = "trgProcessoRRA"
    Me.trgProcessoRRA.RemoveEmptyRowOnExit = True
    Me.trgProcessoRRA.Size = New System.Drawing.Size(502, 70)
    Me.trgProcessoRRA.TabIndex = 33
    '
    'CmdBotaoConsultaEspecifica
    '
    Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(245, 84)
    Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
    Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
    Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.CmdBotaoConsultaEspecifica.TabIndex = 31
    Me.CmdBotaoConsultaEspecifica.TabStop = False
    Me.CmdBotaoConsultaEspecifica.Text = "?"
    Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
    '
    'cmdUltimoSubtopico
    '
    Me.cmdUltimoSubtopico.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimoSubtopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimoSubtopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimoSubtopico.Image = CType(resources.GetObject("cmdUltimoSubtopico.Image"), System.Drawing.Image)
    Me.cmdUltimoSubtopico.Location = New System.Drawing.Point(163, 130)
    Me.cmdUltimoSubtopico.Name = "cmdUltimoSubtopico"
    Me.cmdUltimoSubtopico.Picture = CType(resources.GetObject("cmdUltimoSubtopico.Picture"), System.Drawing.Image)
    Me.cmdUltimoSubtopico.Size = New System.Drawing.Size(17, 19)
    Me.cmdUltimoSubtopico.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUltimoSubtopico.TabIndex = 10
    Me.cmdUltimoSubtopico.TabStop = False
    Me.cmdUltimoSubtopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimoSubtopico.UseVisualStyleBackColor = False
    '
    'cmdPrimeiroSubtopico
    '
    Me.cmdPrimeiroSubtopico.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiroSubtopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiroSubtopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiroSubtopico.Image = CType(resources.GetObject("cmdPrimeiroSubtopico.Image"), System.Drawing.Image)
    Me.cmdPrimeiroSubtopico.Location = New System.Drawing.Point(115, 130)
    Me.cmdPrimeiroSubtopico.Name = "cmdPrimeiroSubtopico"
    Me.cmdPrimeiroSubtopico.Picture = CType(resources.GetObject("cmdPrimeiroSubtopico.Picture"), System.Drawing.Image)
    Me.cmdPrimeiroSubtopico.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiroSubtopico.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdPrimeiroSubtopico.TabIndex = 11
    Me.cmdPrimeiroSubtopico.TabStop = False
    Me.cmdPrimeiroSubtopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiroSubtopico.UseVisualStyleBackColor = False
    '
    'cmdSubtopicoAnterior
    '
    Me.cmdSubtopicoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdSubtopicoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdSubtopicoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdSubtopicoAnterior.Image = CType(resources.GetObject("cmdSubtopicoAnterior.Image"), System.Drawing.Image)
    Me.cmdSubtopicoAnterior.Location = New System.Drawing.Point(131, 130)
    Me.cmdSubtopicoAnterior.Name = "cmdSubtopicoAnterior"
    Me.cmdSubtopicoAnterior.Picture = CType(resources.GetObject("cmdSubtopicoAnterior.Picture"), System.Drawing.Image)
    Me.cmdSubtopicoAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdSubtopicoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdSubtopicoAnterior.TabIndex = 12
    Me.cmdSubtopicoAnterior.TabStop = False
    Me.cmdSubtopicoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdSubtopicoAnterior.UseVisualStyleBackColor = False
    '
    'cmdProximoSubtopico
    '
    Me.cmdProximoSubtopico.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximoSubtopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximoSubtopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximoSubtopico.Image = CType(resources.GetObject("cmdProximoSubtopico.Image"), System.Drawing.Image)
    Me.cmdProximoSubtopico.Location = New System.Drawing.Point(147, 130)
    Me.cmdProximoSubtopico.Name = "cmdProximoSubtopico"
    Me.cmdProximoSubtopico.Picture = CType(resources.GetObject("cmdProximoSubtopico.Picture"), System.Drawing.Image)
    Me.cmdProximoSubtopico.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximoSubtopico.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdProximoSubtopico.TabIndex = 13
    Me.cmdProximoSubtopico.TabStop = False
    Me.cmdProximoSubtopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximoSubtopico.UseVisualStyleBackColor = False
    '
    'cmdUltimoTopico
    '
    Me.cmdUltimoTopico.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimoTopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimoTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimoTopico.Image = CType(resources.GetObject("cmdUltimoTopico.Image"), System.Drawing.Image)
    Me.cmdUltimoTopico.Location = New System.Drawing.Point(158, 106)
    Me.cmdUltimoTopico.Name = "cmdUltimoTopico"
    Me.cmdUltimoTopico.Picture = CType(resources.GetObject("cmdUltimoTopico.Picture"), System.Drawing.Image)
    Me.cmdUltimoTopico.Size = New System.Drawing.Size(17, 19)
    Me.cmdUltimoTopico.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUltimoTopico.TabIndex = 14
    Me.cmdUltimoTopico.TabStop = False
    Me.cmdUltimoTopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimoTopico.UseVisualStyleBackColor = False
    '
    'cmdPrimeiroTopico
    '
    Me.cmdPrimeiroTopico.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiroTopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiroTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiroTopico.Image = CType(resources.GetObject("cmdPrimeiroTopico.Image"), System.Drawing.Image)
    Me.cmdPrimeiroTopico.Location = New System.Drawing.Point(110, 106)
    Me.cmdPrimeiroTopico.Name = "cmdPrimeiroTopico"
    Me.cmdPrimeiroTopico.Picture = CType(resources.GetObject("cmdPrimeiroTopico.Picture"), System.Drawing.Image)
    Me.cmdPrimeiroTopico.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiroTopico.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdPrimeiroTopico.TabIndex = 15
    Me.cmdPrimeiroTopico.TabStop = False
    Me.cmdPrimeiroTopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiroTopico.UseVisualStyleBackColor = False
    '
    'cmdTopicoAnterior
    '
    Me.cmdTopicoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdTopicoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdTopicoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdTopicoAnterior.Image = CType(resources.GetObject("cmdTopicoAnterior.Image"), System.Drawing.Image)
    Me.cmdTopicoAnterior.Location = New System.Drawing.Point(126, 106)
    Me.cmdTopicoAnterior.Name = "cmdTopicoAnterior"
    Me.cmdTopicoAnterior.Picture = CType(resources.GetObject("cmdTopicoAnterior.Picture"), System.Drawing.Image)
    Me.cmdTopicoAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdTopicoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdTopicoAnterior.TabIndex = 16
    Me.cmdTopicoAnterior.TabStop = False
    Me.cmdTopicoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdTopicoAnterior.UseVisualStyleBackColor = False
    '
    'cmdProximoTopico
    '
    Me.cmdProximoTopico.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximoTopico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximoTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximoTopico.Image = CType(resources.GetObject("cmdProximoTopico.Image"), System.Drawing.Image)
    Me.cmdProximoTopico.Location = New System.Drawing.Point(142, 106)
    Me.cmdProximoTopico.Name = "cmdProximoTopico"
    Me.cmdProximoTopico.Picture = CType(resources.GetObject("cmdProximoTopico.Picture"), System.Drawing.Image)
    Me.cmdProximoTopico.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximoTopico.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdProximoTopico.TabIndex = 17
    Me.cmdProximoTopico.TabStop = False
    Me.cmdProximoTopico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximoTopico.UseVisualStyleBackColor = False
    '
    'tgrVerba
    '
    Me.tgrVerba.AutoRedraw = True
    Me.tgrVerba.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.tgrVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrVerba.KeyPreview = True
    SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn2.Header = "Verbas"
    SuGridColumn2.Length = 0
    SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn2.VListStyle = 0
    SuGridColumn2.Width = 31
    SuGridColumn2.ZeroIsValid = False
    SuGridColumn3.Length = 0
    SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn3.VListStyle = 0
    SuGridColumn3.Width = 1
    SuGridColumn3.ZeroIsValid = False
    SuGridLayout2.Columns.Add(SuGridColumn2)
    SuGridLayout2.Columns.Add(SuGridColumn3)
    Me.tgrVerba.Layouts.Add(SuGridLayout2)
    Me.tgrVerba.LineInsertType = SUControls.SUGridLineInsertType.AfterSelectedRow
    Me.tgrVerba.Location = New System.Drawing.Point(4, 176)
    Me.tgrVerba.Name = "tgrVerba"
    Me.tgrVerba.RemoveEmptyRowOnExit = True
    Me.tgrVerba.Size = New System.Drawing.Size(258, 232)
    Me.tgrVerba.TabIndex = 8
    '
    'mskSqContrato
    '
    Me.mskSqContrato.Caption = "Contrato:"
    Me.mskSqContrato.ConsiderNullAsZero = False
    Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
    Me.mskSqContrato.Enabled = False
    Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSqContrato.KeyPreview = True
    Me.mskSqContrato.Location = New System.Drawing.Point(162, 85)
    Me.mskSqContrato.Mask = "##"
    Me.mskSqContrato.Name = "mskSqContrato"
    Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
    Me.mskSqContrato.TabIndex = 3
    '
    'txtNmFuncionario
    '
    Me.txtNmFuncionario.Caption = "Pessoa:"
    Me.txtNmFuncionario.ConsiderNullAsZero = False
    Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNmFuncionario.HelpButton = True
    Me.txtNmFuncionario.KeyPreview = True
    Me.txtNmFuncionario.Location = New System.Drawing.Point(24, 62)
    Me.txtNmFuncionario.MaxLength = 50
    Me.txtNmFuncionario.Name = "txtNmFuncionario"
    Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
    Me.txtNmFuncionario.TabIndex = 1
    '
    'txtCdMatricula
    '
    Me.txtCdMatricula.Caption = "Matrícula:"
    Me.txtCdMatricula.ConsiderNullAsZero = False
    Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCdMatricula.HelpButton = True
    Me.txtCdMatricula.KeyPreview = True
    Me.txtCdMatricula.Location = New System.Drawing.Point(16, 84)
    Me.txtCdMatricula.MaxLength = 8
    Me.txtCdMatricula.Name = "txtCdMatricula"
    Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
    Me.txtCdMatricula.TabIndex = 2
    '
    'mskNrCpf
    '
    Me.mskNrCpf.ConsiderNullAsZero = False
    Me.mskNrCpf.DataType = SUControls.SUMaskDataType.Integer
    Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNrCpf.KeyPreview = True
    Me.mskNrCpf.Location = New System.Drawing.Point(414, 86)
    Me.mskNrCpf.Mask = "###.###.###-##"
    Me.mskNrCpf.Name = "mskNrCpf"
    Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskNrCpf.Size = New System.Drawing.Size(108, 20)
    Me.mskNrCpf.TabIndex = 4
    Me.mskNrCpf.Visible = False
    '
    'tgrnrCampo
    '
    Me.tgrnrCampo.AutoRedraw = True
    Me.tgrnrCampo.Editable = True
    Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrnrCampo.KeyPreview = True
    SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
    SuGridColumn7.Field = "dsMes"
    SuGridColumn7.Header = "Mês"
    SuGridColumn7.Length = 0
    SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn7.VListStyle = 0
    SuGridColumn7.Width = 9
    SuGridColumn7.ZeroIsValid = False
    SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
    SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Currency
    SuGridColumn5.Field = "vlApurado"
    SuGridColumn5.Header = "Valor Apurado"
    SuGridColumn5.Length = 0
    SuGridColumn5.Mask = "############0.00"
    SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn5.VListStyle = 0
    SuGridColumn5.Width = 12
    SuGridColumn5.ZeroIsValid = False
    SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right
    SuGridColumn6.Editable = True
    SuGridColumn6.Field = "vlDirf"
    SuGridColumn6.Header = "Valor Corrigido"
    SuGridColumn6.Length = 0
    SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
    SuGridColumn6.VListStyle = 0
    SuGridColumn6.ZeroIsValid = False
    SuGridLayout3.Columns.Add(SuGridColumn7)
    SuGridLayout3.Columns.Add(SuGridColumn5)
    SuGridLayout3.Columns.Add(SuGridColumn6)
    Me.tgrnrCampo.Layouts.Add(SuGridLayout3)
    Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.AfterSelectedRow
    Me.tgrnrCampo.Location = New System.Drawing.Point(270, 175)
    Me.tgrnrCampo.Name = "tgrnrCampo"
    Me.tgrnrCampo.Size = New System.Drawing.Size(252, 232)
    Me.tgrnrCampo.TabIndex = 9
    '
    'mskcdSubTopico
    '
    Me.mskcdSubTopico.Caption = "Subtópico:"
    Me.mskcdSubTopico.ConsiderNullAsZero = False
    Me.mskcdSubTopico.DataType = SUControls.SUMaskDataType.Integer
    Me.mskcdSubTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdSubTopico.HelpButton = True
    Me.mskcdSubTopico.KeyPreview = True
    Me.mskcdSubTopico.Location = New System.Drawing.Point(12, 130)
    Me.mskcdSubTopico.Mask = "##"
    Me.mskcdSubTopico.Name = "mskcdSubTopico"
    Me.mskcdSubTopico.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdSubTopico.Size = New System.Drawing.Size(102, 20)
    Me.mskcdSubTopico.TabIndex = 6
    '
    'mskcdTopico
    '
    Me.mskcdTopico.Caption = "Tópico:"
    Me.mskcdTopico.ConsiderNullAsZero = False
    Me.mskcdTopico.DataType = SUControls.SUMaskDataType.Integer
    Me.mskcdTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdTopico.HelpButton = True
    Me.mskcdTopico.KeyPreview = True
    Me.mskcdTopico.Location = New System.Drawing.Point(28, 106)
    Me.mskcdTopico.Mask = "#"
    Me.mskcdTopico.Name = "mskcdTopico"
    Me.mskcdTopico.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdTopico.Size = New System.Drawing.Size(81, 20)
    Me.mskcdTopico.TabIndex = 5
    '
    'mskAnoBase
    '
    Me.mskAnoBase.Caption = "Ano Base:"
    Me.mskAnoBase.ConsiderNullAsZero = False
    Me.mskAnoBase.DataType = SUControls.SUMaskDataType.Integer
    Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskAnoBase.KeyPreview = True
    Me.mskAnoBase.Location = New System.Drawing.Point(12, 39)
    Me.mskAnoBase.Mask = "####"
    Me.mskAnoBase.Name = "mskAnoBase"
    Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskAnoBase.Size = New System.Drawing.Size(101, 20)
    Me.mskAnoBase.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "E"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.Default = True
    SuButtonBarButton2.Text = "Exclui"
    SuButtonBarButton3.AccessKey = "I"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.Default = True
    SuButtonBarButton3.Text = "Imprime"
    SuButtonBarButton4.CausesValidation = False
    SuButtonBarButton4.Enabled = False
    SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
    SuButtonBarButton4.Text = "Seleciona"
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(526, 39)
    Me.sbbButtonBar.TabIndex = 21
    '
    'mskCdBeneficiario
    '
    Me.mskCdBeneficiario.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskCdBeneficiario.Caption = "Beneficiário:"
    Me.mskCdBeneficiario.ConsiderNullAsZero = False
    Me.mskCdBeneficiario.DataType = SUControls.SUMaskDataType.Integer
    Me.mskCdBeneficiario.DescriptionLength = 35
    Me.mskCdBeneficiario.Enabled = False
    Me.mskCdBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdBeneficiario.HelpButton = True
    Me.mskCdBeneficiario.KeyPreview = True
    Me.mskCdBeneficiario.Location = New System.Drawing.Point(4, 152)
    Me.mskCdBeneficiario.Mask = "###"
    Me.mskCdBeneficiario.Name = "mskCdBeneficiario"
    Me.mskCdBeneficiario.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskCdBeneficiario.Size = New System.Drawing.Size(513, 20)
    Me.mskCdBeneficiario.TabIndex = 7
    '
    'lbldsSubTopico
    '
    Me.lbldsSubTopico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lbldsSubTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsSubTopico.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsSubTopico.Location = New System.Drawing.Point(183, 134)
    Me.lbldsSubTopico.Name = "lbldsSubTopico"
    Me.lbldsSubTopico.Size = New System.Drawing.Size(339, 13)
    Me.lbldsSubTopico.TabIndex = 22
    '
    'lbldsTopico
    '
    Me.lbldsTopico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lbldsTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsTopico.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsTopico.Location = New System.Drawing.Point(184, 111)
    Me.lbldsTopico.Name = "lbldsTopico"
    Me.lbldsTopico.Size = New System.Drawing.Size(337, 13)
    Me.lbldsTopico.TabIndex = 19
    '
    'frmAcertoRendimento
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(526, 504)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraProcessoRRA)
    Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
    Me.Controls.Add(Me.cmdUltimoSubtopico)
    Me.Controls.Add(Me.cmdPrimeiroSubtopico)
    Me.Controls.Add(Me.cmdSubtopicoAnterior)
    Me.Controls.Add(Me.cmdProximoSubtopico)
    Me.Controls.Add(Me.cmdUltimoTopico)
    Me.Controls.Add(Me.cmdPrimeiroTopico)
    Me.Controls.Add(Me.cmdTopicoAnterior)
    Me.Controls.Add(Me.cmdProximoTopico)
    Me.Controls.Add(Me.tgrVerba)
    Me.Controls.Add(Me.mskSqContrato)
    Me.Controls.Add(Me.txtNmFuncionario)
    Me.Controls.Add(Me.txtCdMatricula)
    Me.Controls.Add(Me.mskNrCpf)
    Me.Controls.Add(Me.tgrnrCampo)
    Me.Controls.Add(Me.mskcdSubTopico)
    Me.Controls.Add(Me.mskcdTopico)
    Me.Controls.Add(Me.mskAnoBase)
    Me.Controls.Add(Me.mskCdBeneficiario)
    Me.Controls.Add(Me.lbldsSubTopico)
    Me.Controls.Add(Me.lbldsTopico)
    Me.HelpContextID = 172050
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(82, 72)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmAcertoRendimento"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Acerto nos Valores da DIRF/Comprovante"
    Me.fraProcessoRRA.ResumeLayout(False)
    CType(Me.trgProcessoRRA, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdSubTopico, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdBeneficiario, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents fraProcessoRRA As SUControls.SUFrame
  Public WithEvents trgProcessoRRA As SUControls.SUGrid
  Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
  Public WithEvents cmdUltimoSubtopico As SUControls.SUFocusButton
  Public WithEvents cmdPrimeiroSubtopico As SUControls.SUFocusButton
  Public WithEvents cmdSubtopicoAnterior As SUControls.SUFocusButton
  Public WithEvents cmdProximoSubtopico As SUControls.SUFocusButton
  Public WithEvents cmdUltimoTopico As SUControls.SUFocusButton
  Public WithEvents cmdPrimeiroTopico As SUControls.SUFocusButton
  Public WithEvents cmdTopicoAnterior As SUControls.SUFocusButton
  Public WithEvents cmdProximoTopico As SUControls.SUFocusButton
  Public WithEvents tgrVerba As SUControls.SUGrid
  Public WithEvents mskSqContrato As SUControls.SUMask
  Public WithEvents txtNmFuncionario As SUControls.SUMask
  Public WithEvents txtCdMatricula As SUControls.SUMask
  Public WithEvents mskNrCpf As SUControls.SUMask
  Public WithEvents tgrnrCampo As SUControls.SUGrid
  Public WithEvents mskcdSubTopico As SUControls.SUMask
  Public WithEvents mskcdTopico As SUControls.SUMask
  Public WithEvents mskAnoBase As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskCdBeneficiario As SUControls.SUMask
  Public WithEvents lbldsSubTopico As SUControls.SULabel
  Public WithEvents lbldsTopico As SUControls.SULabel
End Class
