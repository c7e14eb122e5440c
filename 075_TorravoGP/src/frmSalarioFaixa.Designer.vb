<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSalarioFaixa
    Inherits frmBase

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Necessária para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.chkVerifica = New SUControls.SUCheckBox()
    Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
    Me.fraImprime = New SUControls.SUFrame()
    Me.picAviso = New SUControls.SUPictureBox()
    Me.lblAviso = New SUControls.SULabel()
    Me.chkListarCargos = New SUControls.SUCheckBox()
    Me.chkListarFuncionarios = New SUControls.SUCheckBox()
    Me.chkListarSemFuncionario = New SUControls.SUCheckBox()
    Me.chkIndicador = New SUControls.SUCheckBox()
    Me.Cancela = New SUControls.SUCommandButton()
    Me.cmdOK = New SUControls.SUCommandButton()
    Me.chkGrupoSeq = New SUControls.SUCheckBox()
    Me.mskCdMotivoReajuste = New SUControls.SUMask()
    Me.mskDataValidade = New SUControls.SUMask()
    Me.txtnrHorasReferencia = New SUControls.SUMask()
    Me.mskcdIndicador = New SUControls.SUMask()
    Me.txtcdLotacao = New SUControls.SUMask()
    Me.mskcdnivel = New SUControls.SUMask()
    Me.TrgLotacao = New SUControls.SUGrid()
    Me.mskcdEstrutura = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.lblMotivoEvolucao = New SUControls.SULabel()
    Me.fraImprime.SuspendLayout()
    CType(Me.picAviso, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picAviso.SuspendLayout()
    CType(Me.mskCdMotivoReajuste, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDataValidade, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtnrHorasReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdnivel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TrgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdEstrutura, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkVerifica
    '
    Me.chkVerifica.BackColor = System.Drawing.SystemColors.Control
    Me.chkVerifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkVerifica.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkVerifica.Location = New System.Drawing.Point(607, 164)
    Me.chkVerifica.Name = "chkVerifica"
    Me.chkVerifica.Size = New System.Drawing.Size(151, 18)
    Me.chkVerifica.TabIndex = 8
    Me.chkVerifica.Text = "I&dentifica Faixas em Uso"
    Me.chkVerifica.UseVisualStyleBackColor = False
    '
    'cmdCancelaProcesso
    '
    Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancelaProcesso.Location = New System.Drawing.Point(468, 233)
    Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
    Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
    Me.cmdCancelaProcesso.TabIndex = 18
    Me.cmdCancelaProcesso.Text = "Cancela"
    Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
    Me.cmdCancelaProcesso.Visible = False
    '
    'fraImprime
    '
    Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
    Me.fraImprime.Controls.Add(Me.picAviso)
    Me.fraImprime.Controls.Add(Me.chkListarCargos)
    Me.fraImprime.Controls.Add(Me.chkListarFuncionarios)
    Me.fraImprime.Controls.Add(Me.chkListarSemFuncionario)
    Me.fraImprime.Controls.Add(Me.chkIndicador)
    Me.fraImprime.Controls.Add(Me.Cancela)
    Me.fraImprime.Controls.Add(Me.cmdOK)
    Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraImprime.Location = New System.Drawing.Point(129, 228)
    Me.fraImprime.Name = "fraImprime"
    Me.fraImprime.Size = New System.Drawing.Size(605, 269)
    Me.fraImprime.TabIndex = 10
    Me.fraImprime.TabStop = False
    Me.fraImprime.Visible = False
    '
    'picAviso
    '
    Me.picAviso.BackColor = System.Drawing.SystemColors.Control
    Me.picAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6Fixed_Single
    Me.picAviso.Controls.Add(Me.lblAviso)
    Me.picAviso.ForeColor = System.Drawing.SystemColors.Control
    Me.picAviso.Location = New System.Drawing.Point(117, 168)
    Me.picAviso.Name = "picAviso"
    Me.picAviso.Size = New System.Drawing.Size(291, 21)
    Me.picAviso.TabIndex = 17
    '
    'lblAviso
    '
    Me.lblAviso.BackColor = System.Drawing.SystemColors.Control
    Me.lblAviso.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblAviso.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.lblAviso.Location = New System.Drawing.Point(0, 0)
    Me.lblAviso.Name = "lblAviso"
    Me.lblAviso.Size = New System.Drawing.Size(287, 17)
    Me.lblAviso.TabIndex = 0
    Me.lblAviso.Text = "Aguarde... Processando a consulta."
    Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'chkListarCargos
    '
    Me.chkListarCargos.BackColor = System.Drawing.SystemColors.Control
    Me.chkListarCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListarCargos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListarCargos.Location = New System.Drawing.Point(73, 124)
    Me.chkListarCargos.Name = "chkListarCargos"
    Me.chkListarCargos.Size = New System.Drawing.Size(161, 18)
    Me.chkListarCargos.TabIndex = 14
    Me.chkListarCargos.Text = "Listar Cargo&s"
    Me.chkListarCargos.UseVisualStyleBackColor = False
    '
    'chkListarFuncionarios
    '
    Me.chkListarFuncionarios.BackColor = System.Drawing.SystemColors.Control
    Me.chkListarFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListarFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListarFuncionarios.Location = New System.Drawing.Point(73, 92)
    Me.chkListarFuncionarios.Name = "chkListarFuncionarios"
    Me.chkListarFuncionarios.Size = New System.Drawing.Size(220, 19)
    Me.chkListarFuncionarios.TabIndex = 13
    Me.chkListarFuncionarios.Text = "Listar &Funcionários"
    Me.chkListarFuncionarios.UseVisualStyleBackColor = False
    '
    'chkListarSemFuncionario
    '
    Me.chkListarSemFuncionario.BackColor = System.Drawing.SystemColors.Control
    Me.chkListarSemFuncionario.Checked = True
    Me.chkListarSemFuncionario.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkListarSemFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListarSemFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListarSemFuncionario.Location = New System.Drawing.Point(72, 63)
    Me.chkListarSemFuncionario.Name = "chkListarSemFuncionario"
    Me.chkListarSemFuncionario.Size = New System.Drawing.Size(225, 19)
    Me.chkListarSemFuncionario.TabIndex = 12
    Me.chkListarSemFuncionario.Text = "Listar Fai&xas sem Funcionários"
    Me.chkListarSemFuncionario.UseVisualStyleBackColor = False
    '
    'chkIndicador
    '
    Me.chkIndicador.BackColor = System.Drawing.SystemColors.Control
    Me.chkIndicador.Checked = True
    Me.chkIndicador.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkIndicador.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkIndicador.Location = New System.Drawing.Point(72, 35)
    Me.chkIndicador.Name = "chkIndicador"
    Me.chkIndicador.Size = New System.Drawing.Size(205, 18)
    Me.chkIndicador.TabIndex = 11
    Me.chkIndicador.Text = "&Aplicar Indicador Econômico"
    Me.chkIndicador.UseVisualStyleBackColor = False
    '
    'Cancela
    '
    Me.Cancela.BackColor = System.Drawing.SystemColors.Control
    Me.Cancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Cancela.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Cancela.Location = New System.Drawing.Point(433, 214)
    Me.Cancela.Name = "Cancela"
    Me.Cancela.Size = New System.Drawing.Size(69, 23)
    Me.Cancela.TabIndex = 16
    Me.Cancela.Text = "&Cancela"
    Me.Cancela.UseVisualStyleBackColor = False
    '
    'cmdOK
    '
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.Location = New System.Drawing.Point(359, 215)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(67, 22)
    Me.cmdOK.TabIndex = 15
    Me.cmdOK.Text = "&OK"
    Me.cmdOK.UseVisualStyleBackColor = False
    '
    'chkGrupoSeq
    '
    Me.chkGrupoSeq.BackColor = System.Drawing.SystemColors.Control
    Me.chkGrupoSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkGrupoSeq.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkGrupoSeq.Location = New System.Drawing.Point(606, 141)
    Me.chkGrupoSeq.Name = "chkGrupoSeq"
    Me.chkGrupoSeq.Size = New System.Drawing.Size(184, 18)
    Me.chkGrupoSeq.TabIndex = 7
    Me.chkGrupoSeq.Text = "Classificar &por Grupo/Sequência"
    Me.chkGrupoSeq.UseVisualStyleBackColor = False
    '
    'mskCdMotivoReajuste
    '
    Me.mskCdMotivoReajuste.Alignment = SUControls.SUMaskAlignment.suaLeft
    Me.mskCdMotivoReajuste.Caption = "Motivo da Evolução:"
    Me.mskCdMotivoReajuste.ConsiderNullAsZero = False
    Me.mskCdMotivoReajuste.DataType = SUControls.SUMaskDataType.sudtNumeric
    Me.mskCdMotivoReajuste.DescriptionLength = 35
    Me.mskCdMotivoReajuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdMotivoReajuste.HelpButton = True
    Me.mskCdMotivoReajuste.KeyPreview = True
    Me.mskCdMotivoReajuste.Location = New System.Drawing.Point(2, 132)
    Me.mskCdMotivoReajuste.Mask = "##0"
    Me.mskCdMotivoReajuste.Name = "mskCdMotivoReajuste"
    Me.mskCdMotivoReajuste.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
    Me.mskCdMotivoReajuste.Size = New System.Drawing.Size(553, 24)
    Me.mskCdMotivoReajuste.TabIndex = 3
    '
    'mskDataValidade
    '
    Me.mskDataValidade.Caption = "Data de Validade:"
    Me.mskDataValidade.ConsiderNullAsZero = False
    Me.mskDataValidade.DataType = SUControls.SUMaskDataType.sudtDate
    Me.mskDataValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDataValidade.KeyPreview = True
    Me.mskDataValidade.Location = New System.Drawing.Point(165, 162)
    Me.mskDataValidade.Mask = "MM/YYYY"
    Me.mskDataValidade.Name = "mskDataValidade"
    Me.mskDataValidade.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
    Me.mskDataValidade.Size = New System.Drawing.Size(165, 20)
    Me.mskDataValidade.TabIndex = 5
    Me.mskDataValidade.Visible = False
    '
    'txtnrHorasReferencia
    '
    Me.txtnrHorasReferencia.Alignment = SUControls.SUMaskAlignment.suaLeft
    Me.txtnrHorasReferencia.Caption = "Horas de Referência:"
    Me.txtnrHorasReferencia.ConsiderNullAsZero = False
    Me.txtnrHorasReferencia.DataType = SUControls.SUMaskDataType.sudtNumeric
    Me.txtnrHorasReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnrHorasReferencia.KeyPreview = True
    Me.txtnrHorasReferencia.Location = New System.Drawing.Point(-2, 163)
    Me.txtnrHorasReferencia.Mask = "##0,00"
    Me.txtnrHorasReferencia.Name = "txtnrHorasReferencia"
    Me.txtnrHorasReferencia.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
    Me.txtnrHorasReferencia.Size = New System.Drawing.Size(166, 20)
    Me.txtnrHorasReferencia.TabIndex = 4
    Me.txtnrHorasReferencia.Visible = False
    '
    'mskcdIndicador
    '
    Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.suaLeft
    Me.mskcdIndicador.Caption = "Indicador Econômico:"
    Me.mskcdIndicador.ConsiderNullAsZero = False
    Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.sudtNumeric
    Me.mskcdIndicador.DescriptionLength = 8
    Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdIndicador.HelpButton = True
    Me.mskcdIndicador.KeyPreview = True
    Me.mskcdIndicador.Location = New System.Drawing.Point(338, 162)
    Me.mskcdIndicador.Mask = "##0"
    Me.mskcdIndicador.Name = "mskcdIndicador"
    Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
    Me.mskcdIndicador.Size = New System.Drawing.Size(263, 20)
    Me.mskcdIndicador.TabIndex = 6
    Me.mskcdIndicador.Visible = False
    '
    'txtcdLotacao
    '
    Me.txtcdLotacao.Caption = "Nível Anterior:"
    Me.txtcdLotacao.ConsiderNullAsZero = False
    Me.txtcdLotacao.DescriptionLength = 40
    Me.txtcdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtcdLotacao.HelpButton = True
    Me.txtcdLotacao.KeyPreview = True
    Me.txtcdLotacao.Location = New System.Drawing.Point(33, 110)
    Me.txtcdLotacao.MaxLength = 47
    Me.txtcdLotacao.Name = "txtcdLotacao"
    Me.txtcdLotacao.Size = New System.Drawing.Size(640, 20)
    Me.txtcdLotacao.TabIndex = 2
    '
    'mskcdnivel
    '
    Me.mskcdnivel.Alignment = SUControls.SUMaskAlignment.suaLeft
    Me.mskcdnivel.Caption = "Nível:"
    Me.mskcdnivel.ConsiderNullAsZero = False
    Me.mskcdnivel.DataType = SUControls.SUMaskDataType.sudtNumeric
    Me.mskcdnivel.DescriptionLength = 30
    Me.mskcdnivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdnivel.HelpButton = True
    Me.mskcdnivel.KeyPreview = True
    Me.mskcdnivel.Location = New System.Drawing.Point(69, 87)
    Me.mskcdnivel.Mask = "###0"
    Me.mskcdnivel.Name = "mskcdnivel"
    Me.mskcdnivel.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
    Me.mskcdnivel.Size = New System.Drawing.Size(431, 20)
    Me.mskcdnivel.TabIndex = 1
    '
    'TrgLotacao
    '
    Me.TrgLotacao.AutoRedraw = True
    Me.TrgLotacao.Editable = True
    Me.TrgLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.TrgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TrgLotacao.InsertEmptyRowOnEnter = True
    Me.TrgLotacao.KeyPreview = True
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn1.Editable = True
    SUGridColumn1.Header = "Faixa"
    SUGridColumn1.LeaveIfEmpty = True
    SUGridColumn1.LeaveIfZero = True
    SUGridColumn1.Length = 50
    SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn1.ZeroIsValid = False
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn2.Editable = True
    SUGridColumn2.Header = "Nome"
    SUGridColumn2.Length = 50
    SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn2.Width = 45
    SUGridColumn2.ZeroIsValid = False
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn3.Editable = True
    SUGridColumn3.Header = "Sigla"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn3.Length = 8
    SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn3.Width = 17
    SUGridColumn3.ZeroIsValid = False
    SUGridColumn4.Alignment = SUControls.SUGridAlignment.suRightAlign
    SUGridColumn4.DataType = SUControls.SUGridColumnDataType.sugcNumeric
    SUGridColumn4.Editable = True
    SUGridColumn4.Header = "Valor de Referência"
    SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suRightAlign
    SUGridColumn4.Length = 0
    SUGridColumn4.Mask = "##########0.0000"
    SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn4.Width = 19
    SUGridColumn4.ZeroIsValid = False
    SUGridColumn5.DataType = SUControls.SUGridColumnDataType.sugcNumeric
    SUGridColumn5.Editable = True
    SUGridColumn5.Header = "Grupo"
    SUGridColumn5.HelpButton = True
    SUGridColumn5.Length = 0
    SUGridColumn5.Mask = "###0"
    SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn5.Width = 9
    SUGridColumn5.ZeroIsValid = False
    SUGridColumn6.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn6.DataType = SUControls.SUGridColumnDataType.sugcNumeric
    SUGridColumn6.Editable = True
    SUGridColumn6.Header = "Seq."
    SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn6.Length = 0
    SUGridColumn6.Mask = "##"
    SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn6.Width = 6
    SUGridColumn6.ZeroIsValid = False
    SUGridColumn7.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn7.DataType = SUControls.SUGridColumnDataType.sugcNumeric
    SUGridColumn7.Editable = True
    SUGridColumn7.Header = "Meses"
    SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn7.LeaveIfEmpty = True
    SUGridColumn7.Length = 4
    SUGridColumn7.Mask = "####"
    SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn7.Width = 6
    SUGridColumn7.ZeroIsValid = True
    SUGridColumn8.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn8.Length = 0
    SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn8.Width = 7
    SUGridColumn8.ZeroIsValid = False
    SUGridColumn9.Alignment = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn9.Editable = True
    SUGridColumn9.Header = "Tipo de Salário"
    SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suLeftAlign
    SUGridColumn9.Mask = "&&&&&"
    SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.suNone
    SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.suVListBlank
    SUGridColumn9.ZeroIsValid = False
    GridLayout2.Columns.Add(SUGridColumn1)
    GridLayout2.Columns.Add(SUGridColumn2)
    GridLayout2.Columns.Add(SUGridColumn3)
    GridLayout2.Columns.Add(SUGridColumn4)
    GridLayout2.Columns.Add(SUGridColumn5)
    GridLayout2.Columns.Add(SUGridColumn6)
    GridLayout2.Columns.Add(SUGridColumn7)
    GridLayout2.Columns.Add(SUGridColumn8)
    GridLayout2.Columns.Add(SUGridColumn9)
    Me.TrgLotacao.Layouts.Add(GridLayout2)
    Me.TrgLotacao.LineInsertType = SUControls.SUGridLineInsertType.suDefault
    Me.TrgLotacao.Location = New System.Drawing.Point(6, 195)
    Me.TrgLotacao.Name = "TrgLotacao"
    Me.TrgLotacao.Size = New System.Drawing.Size(773, 250)
    Me.TrgLotacao.TabIndex = 9
    '
    'mskcdEstrutura
    '
    Me.mskcdEstrutura.Alignment = SUControls.SUMaskAlignment.suaLeft
    Me.mskcdEstrutura.Caption = "Estrutura:"
    Me.mskcdEstrutura.ConsiderNullAsZero = False
    Me.mskcdEstrutura.DataType = SUControls.SUMaskDataType.sudtNumeric
    Me.mskcdEstrutura.DescriptionLength = 50
    Me.mskcdEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdEstrutura.HelpButton = True
    Me.mskcdEstrutura.KeyPreview = True
    Me.mskcdEstrutura.Location = New System.Drawing.Point(53, 41)
    Me.mskcdEstrutura.Mask = "###0"
    Me.mskcdEstrutura.Name = "mskcdEstrutura"
    Me.mskcdEstrutura.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
    Me.mskcdEstrutura.Size = New System.Drawing.Size(668, 20)
    Me.mskcdEstrutura.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
    SUButtonBarButton3.Default = True
    SUButtonBarButton3.Enabled = False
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(786, 39)
    Me.sbbButtonBar.TabIndex = 17
    '
    'lblMotivoEvolucao
    '
    Me.lblMotivoEvolucao.AutoSize = True
    Me.lblMotivoEvolucao.BackColor = System.Drawing.SystemColors.Control
    Me.lblMotivoEvolucao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6StyleTransparent
    Me.lblMotivoEvolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMotivoEvolucao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblMotivoEvolucao.Location = New System.Drawing.Point(99, 134)
    Me.lblMotivoEvolucao.Name = "lblMotivoEvolucao"
    Me.lblMotivoEvolucao.Size = New System.Drawing.Size(0, 13)
    Me.lblMotivoEvolucao.TabIndex = 26
    Me.lblMotivoEvolucao.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'frmSalarioFaixa
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(786, 447)
    Me.Controls.Add(Me.fraImprime)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.chkVerifica)
    Me.Controls.Add(Me.cmdCancelaProcesso)
    Me.Controls.Add(Me.chkGrupoSeq)
    Me.Controls.Add(Me.mskCdMotivoReajuste)
    Me.Controls.Add(Me.mskDataValidade)
    Me.Controls.Add(Me.txtnrHorasReferencia)
    Me.Controls.Add(Me.mskcdIndicador)
    Me.Controls.Add(Me.txtcdLotacao)
    Me.Controls.Add(Me.mskcdnivel)
    Me.Controls.Add(Me.TrgLotacao)
    Me.Controls.Add(Me.mskcdEstrutura)
    Me.Controls.Add(Me.lblMotivoEvolucao)
    Me.HelpContextID = 283000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(160, 280)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmSalarioFaixa"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Faixa Salarial"
    Me.fraImprime.ResumeLayout(False)
    CType(Me.picAviso, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picAviso.ResumeLayout(False)
    CType(Me.mskCdMotivoReajuste, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDataValidade, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtnrHorasReferencia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdnivel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TrgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdEstrutura, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Public WithEvents chkVerifica As SUControls.SUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents chkListarCargos As SUControls.SUCheckBox
    Public WithEvents chkListarFuncionarios As SUControls.SUCheckBox
    Public WithEvents chkListarSemFuncionario As SUControls.SUCheckBox
    Public WithEvents chkIndicador As SUControls.SUCheckBox
    Public WithEvents Cancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents chkGrupoSeq As SUControls.SUCheckBox
    Public WithEvents mskCdMotivoReajuste As SUControls.SUMask
    Public WithEvents mskDataValidade As SUControls.SUMask
    Public WithEvents txtnrHorasReferencia As SUControls.SUMask
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents txtcdLotacao As SUControls.SUMask
    Public WithEvents mskcdnivel As SUControls.SUMask
    Public WithEvents TrgLotacao As SUControls.SUGrid
    Public WithEvents mskcdEstrutura As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblMotivoEvolucao As SUControls.SULabel
    Friend WithEvents picAviso As SUControls.SUPictureBox
    Friend WithEvents lblAviso As SUControls.SULabel
End Class
