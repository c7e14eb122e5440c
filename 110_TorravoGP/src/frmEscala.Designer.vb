<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEscala
    Inherits frmBase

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
        components = New System.ComponentModel.Container
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEscala))
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.panImpressao = New SUControls.SUPictureBox
        Me.groupBoxImpressao = New SUControls.SUFrame
        Me.cboMes = New SUControls.SUComboBox
        Me.mskcdEscalaImp = New SUControls.SUMask
        Me.cmdImpressaoOK = New SUControls.SUCommandButton
        Me.cmdImpressaoCancel = New SUControls.SUCommandButton
        Me.lblEscalaImp = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.pnlGeral = New SUControls.SUPictureBox
        Me.txtDsEscala = New SUControls.SUMask
        Me.GroupBox2 = New SUControls.SUFrame
        Me.chkInAjusteHorasJornada = New SUControls.SUCheckBox
        Me.optInJornadaMovtoEscala = New SUControls.SUOptionButton
        Me.optInJornadaCiclo = New SUControls.SUOptionButton
        Me.Label10 = New SUControls.SULabel
        Me.Frame2 = New SUControls.SUFrame
        Me.cbotmpParc = New SUControls.SUComboBox
        Me.cboRegimeJornada = New SUControls.SUComboBox
        Me.cboTipoJornada = New SUControls.SUComboBox
        Me.lblContratoemTempoParcial = New SUControls.SULabel
        Me.lblRegimeJornada = New SUControls.SULabel
        Me.lblTipoJornada = New SUControls.SULabel
        Me.GroupBox1 = New SUControls.SUFrame
        Me.chkInAjusteMes30Dias = New SUControls.SUCheckBox
        Me.chkinAjusteFev30Dias = New SUControls.SUCheckBox
        Me.Label13 = New SUControls.SULabel
        Me.fraParametroFaltasDias = New SUControls.SUFrame
        Me.optHorasEscalaFalta = New SUControls.SUOptionButton
        Me.optHorasPadraoDiaFalta = New SUControls.SUOptionButton
        Me.chkContaDiasNaoTrabalhados = New SUControls.SUCheckBox
        Me.trgEscala = New SUControls.SUGrid
        Me.msknrDiaInicioPonto = New SUControls.SUMask
        Me.pnlLayoutCalendario = New System.Windows.Forms.TableLayoutPanel
        Me.Fig0 = New SUControls.SUPictureBox
        Me.cmdProximo = New SUControls.SUFocusButton
        Me.lblMesAno = New SUControls.SULabel
        Me.lblDiaSemana6 = New SUControls.SULabel
        Me.cmdAnterior = New SUControls.SUFocusButton
        Me.lblDiaSemana5 = New SUControls.SULabel
        Me.lblDiaSemana0 = New SUControls.SULabel
        Me.lblDiaSemana2 = New SUControls.SULabel
        Me.lblDiaSemana4 = New SUControls.SULabel
        Me.lblDiaSemana3 = New SUControls.SULabel
        Me.lblDiaSemana1 = New SUControls.SULabel
        Me.cmdProximoEscala = New SUControls.SUFocusButton
        Me.cmdEscalaAnterior = New SUControls.SUFocusButton
        Me.Frame1 = New SUControls.SUFrame
        Me.optHorario1 = New SUControls.SUOptionButton
        Me.optHorario0 = New SUControls.SUOptionButton
        Me.optHorario2 = New SUControls.SUOptionButton
        Me.cmdPrimeiroEscala = New SUControls.SUFocusButton
        Me.chkInMesAntPonto = New SUControls.SUCheckBox
        Me.cmdUltimoEscala = New SUControls.SUFocusButton
        Me.txtdsRevezamento = New SUControls.SUMask
        Me.mskCdEscala = New SUControls.SUMask
        Me.msknrDiaInicioFalta = New SUControls.SUMask
        Me.txtHrMensal = New SUControls.SUMask
        Me.chkInMesAntFalta = New SUControls.SUCheckBox
        Me.mskDtEscala = New SUControls.SUMask
        Me.txtHrExcNoturnaMensal = New SUControls.SUMask
        Me.mskNrDias = New SUControls.SUMask
        Me.txtHrExcDiurnaMensal = New SUControls.SUMask
        Me.mskData = New SUControls.SUMask
        Me.txtHrAdicNoturnoMensal = New SUControls.SUMask
        Me.txtHrSemanal = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panImpressao.SuspendLayout()
        Me.groupBoxImpressao.SuspendLayout()
        CType(Me.mskcdEscalaImp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGeral.SuspendLayout()
        CType(Me.txtDsEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.fraParametroFaltasDias.SuspendLayout()
        CType(Me.trgEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDiaInicioPonto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLayoutCalendario.SuspendLayout()
        CType(Me.Fig0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtdsRevezamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDiaInicioFalta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrExcNoturnaMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrExcDiurnaMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrAdicNoturnoMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrSemanal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panImpressao
        '
        Me.panImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.panImpressao.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedNone
        Me.panImpressao.Controls.Add(Me.groupBoxImpressao)
        Me.panImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panImpressao.ForeColor = System.Drawing.SystemColors.Control
        Me.panImpressao.Location = New System.Drawing.Point(7, 37)
        Me.panImpressao.Name = "panImpressao"
        Me.panImpressao.Size = New System.Drawing.Size(854, 511)
        Me.panImpressao.TabIndex = 2
        Me.panImpressao.Visible = False
        '
        'groupBoxImpressao
        '
        Me.groupBoxImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.groupBoxImpressao.Controls.Add(Me.cboMes)
        Me.groupBoxImpressao.Controls.Add(Me.mskcdEscalaImp)
        Me.groupBoxImpressao.Controls.Add(Me.cmdImpressaoOK)
        Me.groupBoxImpressao.Controls.Add(Me.cmdImpressaoCancel)
        Me.groupBoxImpressao.Controls.Add(Me.lblEscalaImp)
        Me.groupBoxImpressao.Controls.Add(Me.Label5)
        Me.groupBoxImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBoxImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupBoxImpressao.Location = New System.Drawing.Point(245, 154)
        Me.groupBoxImpressao.Name = "groupBoxImpressao"
        Me.groupBoxImpressao.Size = New System.Drawing.Size(376, 173)
        Me.groupBoxImpressao.TabIndex = 0
        Me.groupBoxImpressao.TabStop = False
        Me.groupBoxImpressao.Text = "Impressão"
        '
        'cboMes
        '
        Me.cboMes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMes.Location = New System.Drawing.Point(64, 74)
        Me.cboMes.Name = "cboMes"
        Me.cboMes.Size = New System.Drawing.Size(77, 21)
        Me.cboMes.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMes.TabIndex = 3
        '
        'mskcdEscalaImp
        '
        Me.mskcdEscalaImp.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdEscalaImp.Caption = "Escala:"
        Me.mskcdEscalaImp.ConsiderNullAsZero = False
        Me.mskcdEscalaImp.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdEscalaImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEscalaImp.HelpButton = True
        Me.mskcdEscalaImp.KeyPreview = True
        Me.mskcdEscalaImp.Location = New System.Drawing.Point(20, 40)
        Me.mskcdEscalaImp.Mask = "###"
        Me.mskcdEscalaImp.Name = "mskcdEscalaImp"
        Me.mskcdEscalaImp.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdEscalaImp.Size = New System.Drawing.Size(96, 20)
        Me.mskcdEscalaImp.TabIndex = 0
        '
        'cmdImpressaoOK
        '
        Me.cmdImpressaoOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpressaoOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImpressaoOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpressaoOK.Location = New System.Drawing.Point(164, 116)
        Me.cmdImpressaoOK.Name = "cmdImpressaoOK"
        Me.cmdImpressaoOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdImpressaoOK.TabIndex = 4
        Me.cmdImpressaoOK.Text = "&OK"
        Me.cmdImpressaoOK.UseVisualStyleBackColor = False
        '
        'cmdImpressaoCancel
        '
        Me.cmdImpressaoCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImpressaoCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImpressaoCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpressaoCancel.Location = New System.Drawing.Point(268, 116)
        Me.cmdImpressaoCancel.Name = "cmdImpressaoCancel"
        Me.cmdImpressaoCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdImpressaoCancel.TabIndex = 5
        Me.cmdImpressaoCancel.Text = "Cancel&a"
        Me.cmdImpressaoCancel.UseVisualStyleBackColor = False
        '
        'lblEscalaImp
        '
        Me.lblEscalaImp.BackColor = System.Drawing.Color.White
        Me.lblEscalaImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEscalaImp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEscalaImp.Location = New System.Drawing.Point(122, 40)
        Me.lblEscalaImp.Name = "lblEscalaImp"
        Me.lblEscalaImp.Size = New System.Drawing.Size(186, 20)
        Me.lblEscalaImp.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(30, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Mês:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlGeral
        '
        Me.pnlGeral.Controls.Add(Me.txtDsEscala)
        Me.pnlGeral.Controls.Add(Me.GroupBox2)
        Me.pnlGeral.Controls.Add(Me.Label10)
        Me.pnlGeral.Controls.Add(Me.Frame2)
        Me.pnlGeral.Controls.Add(Me.GroupBox1)
        Me.pnlGeral.Controls.Add(Me.Label13)
        Me.pnlGeral.Controls.Add(Me.fraParametroFaltasDias)
        Me.pnlGeral.Controls.Add(Me.trgEscala)
        Me.pnlGeral.Controls.Add(Me.msknrDiaInicioPonto)
        Me.pnlGeral.Controls.Add(Me.pnlLayoutCalendario)
        Me.pnlGeral.Controls.Add(Me.cmdProximoEscala)
        Me.pnlGeral.Controls.Add(Me.cmdEscalaAnterior)
        Me.pnlGeral.Controls.Add(Me.Frame1)
        Me.pnlGeral.Controls.Add(Me.cmdPrimeiroEscala)
        Me.pnlGeral.Controls.Add(Me.chkInMesAntPonto)
        Me.pnlGeral.Controls.Add(Me.cmdUltimoEscala)
        Me.pnlGeral.Controls.Add(Me.txtdsRevezamento)
        Me.pnlGeral.Controls.Add(Me.mskCdEscala)
        Me.pnlGeral.Controls.Add(Me.msknrDiaInicioFalta)
        Me.pnlGeral.Controls.Add(Me.txtHrMensal)
        Me.pnlGeral.Controls.Add(Me.chkInMesAntFalta)
        Me.pnlGeral.Controls.Add(Me.mskDtEscala)
        Me.pnlGeral.Controls.Add(Me.txtHrExcNoturnaMensal)
        Me.pnlGeral.Controls.Add(Me.mskNrDias)
        Me.pnlGeral.Controls.Add(Me.txtHrExcDiurnaMensal)
        Me.pnlGeral.Controls.Add(Me.mskData)
        Me.pnlGeral.Controls.Add(Me.txtHrAdicNoturnoMensal)
        Me.pnlGeral.Controls.Add(Me.txtHrSemanal)
        Me.pnlGeral.Location = New System.Drawing.Point(0, 32)
        Me.pnlGeral.Name = "pnlGeral"
        Me.pnlGeral.Size = New System.Drawing.Size(860, 516)
        Me.pnlGeral.TabIndex = 1
        '
        'txtDsEscala
        '
        Me.txtDsEscala.Caption = "Descrição:"
        Me.txtDsEscala.ConsiderNullAsZero = False
        Me.txtDsEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEscala.KeyPreview = True
        Me.txtDsEscala.Location = New System.Drawing.Point(216, 12)
        Me.txtDsEscala.MaxLength = 20
        Me.txtDsEscala.Name = "txtDsEscala"
        Me.txtDsEscala.Size = New System.Drawing.Size(287, 20)
        Me.txtDsEscala.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkInAjusteHorasJornada)
        Me.GroupBox2.Controls.Add(Me.optInJornadaMovtoEscala)
        Me.GroupBox2.Controls.Add(Me.optInJornadaCiclo)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 102)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(380, 92)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Horas da Jornada Mensal:"
        '
        'chkInAjusteHorasJornada
        '
        Me.chkInAjusteHorasJornada.AutoSize = True
        Me.chkInAjusteHorasJornada.BackColor = System.Drawing.SystemColors.Control
        Me.chkInAjusteHorasJornada.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInAjusteHorasJornada.Checked = True
        Me.chkInAjusteHorasJornada.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInAjusteHorasJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInAjusteHorasJornada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInAjusteHorasJornada.Location = New System.Drawing.Point(11, 65)
        Me.chkInAjusteHorasJornada.Name = "chkInAjusteHorasJornada"
        Me.chkInAjusteHorasJornada.Size = New System.Drawing.Size(354, 17)
        Me.chkInAjusteHorasJornada.TabIndex = 2
        Me.chkInAjusteHorasJornada.Text = "Ajustar Horas Mês do Calendário conforme Horas da &Jornada Mensal:"
        Me.chkInAjusteHorasJornada.UseVisualStyleBackColor = False
        '
        'optInJornadaMovtoEscala
        '
        Me.optInJornadaMovtoEscala.AutoSize = True
        Me.optInJornadaMovtoEscala.BackColor = System.Drawing.SystemColors.Control
        Me.optInJornadaMovtoEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInJornadaMovtoEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInJornadaMovtoEscala.Location = New System.Drawing.Point(11, 42)
        Me.optInJornadaMovtoEscala.Name = "optInJornadaMovtoEscala"
        Me.optInJornadaMovtoEscala.Size = New System.Drawing.Size(172, 17)
        Me.optInJornadaMovtoEscala.TabIndex = 1
        Me.optInJornadaMovtoEscala.TabStop = True
        Me.optInJornadaMovtoEscala.Text = "Ho&ras Mês Movimento Variável"
        Me.optInJornadaMovtoEscala.UseVisualStyleBackColor = False
        '
        'optInJornadaCiclo
        '
        Me.optInJornadaCiclo.AutoSize = True
        Me.optInJornadaCiclo.BackColor = System.Drawing.SystemColors.Control
        Me.optInJornadaCiclo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInJornadaCiclo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInJornadaCiclo.Location = New System.Drawing.Point(11, 19)
        Me.optInJornadaCiclo.Name = "optInJornadaCiclo"
        Me.optInJornadaCiclo.Size = New System.Drawing.Size(115, 17)
        Me.optInJornadaCiclo.TabIndex = 0
        Me.optInJornadaCiclo.TabStop = True
        Me.optInJornadaCiclo.Text = "&Horas Mês 30 Dias"
        Me.optInJornadaCiclo.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(15, 481)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 13)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = """Horas Decimal"""
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cbotmpParc)
        Me.Frame2.Controls.Add(Me.cboRegimeJornada)
        Me.Frame2.Controls.Add(Me.cboTipoJornada)
        Me.Frame2.Controls.Add(Me.lblContratoemTempoParcial)
        Me.Frame2.Controls.Add(Me.lblRegimeJornada)
        Me.Frame2.Controls.Add(Me.lblTipoJornada)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 199)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(601, 97)
        Me.Frame2.TabIndex = 15
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Dados para o eSocial:"
        '
        'cbotmpParc
        '
        Me.cbotmpParc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotmpParc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotmpParc.Location = New System.Drawing.Point(146, 68)
        Me.cbotmpParc.Name = "cbotmpParc"
        Me.cbotmpParc.Size = New System.Drawing.Size(450, 21)
        Me.cbotmpParc.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotmpParc.TabIndex = 5
        '
        'cboRegimeJornada
        '
        Me.cboRegimeJornada.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegimeJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRegimeJornada.Location = New System.Drawing.Point(146, 12)
        Me.cboRegimeJornada.Name = "cboRegimeJornada"
        Me.cboRegimeJornada.Size = New System.Drawing.Size(450, 21)
        Me.cboRegimeJornada.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboRegimeJornada.TabIndex = 1
        '
        'cboTipoJornada
        '
        Me.cboTipoJornada.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoJornada.Location = New System.Drawing.Point(146, 40)
        Me.cboTipoJornada.Name = "cboTipoJornada"
        Me.cboTipoJornada.Size = New System.Drawing.Size(450, 21)
        Me.cboTipoJornada.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoJornada.TabIndex = 3
        '
        'lblContratoemTempoParcial
        '
        Me.lblContratoemTempoParcial.AutoSize = True
        Me.lblContratoemTempoParcial.BackColor = System.Drawing.SystemColors.Control
        Me.lblContratoemTempoParcial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContratoemTempoParcial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContratoemTempoParcial.Location = New System.Drawing.Point(5, 72)
        Me.lblContratoemTempoParcial.Margin = New System.Windows.Forms.Padding(0)
        Me.lblContratoemTempoParcial.Name = "lblContratoemTempoParcial"
        Me.lblContratoemTempoParcial.Size = New System.Drawing.Size(138, 13)
        Me.lblContratoemTempoParcial.TabIndex = 4
        Me.lblContratoemTempoParcial.Text = "Contrato em Tempo Parcial:"
        Me.lblContratoemTempoParcial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRegimeJornada
        '
        Me.lblRegimeJornada.AutoSize = True
        Me.lblRegimeJornada.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegimeJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegimeJornada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegimeJornada.Location = New System.Drawing.Point(41, 16)
        Me.lblRegimeJornada.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRegimeJornada.Name = "lblRegimeJornada"
        Me.lblRegimeJornada.Size = New System.Drawing.Size(102, 13)
        Me.lblRegimeJornada.TabIndex = 0
        Me.lblRegimeJornada.Text = "Regime de Jornada:"
        Me.lblRegimeJornada.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoJornada
        '
        Me.lblTipoJornada.AutoSize = True
        Me.lblTipoJornada.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoJornada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoJornada.Location = New System.Drawing.Point(56, 44)
        Me.lblTipoJornada.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTipoJornada.Name = "lblTipoJornada"
        Me.lblTipoJornada.Size = New System.Drawing.Size(87, 13)
        Me.lblTipoJornada.TabIndex = 2
        Me.lblTipoJornada.Text = "Tipo de Jornada:"
        Me.lblTipoJornada.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkInAjusteMes30Dias)
        Me.GroupBox1.Controls.Add(Me.chkinAjusteFev30Dias)
        Me.GroupBox1.Location = New System.Drawing.Point(401, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(213, 92)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ajuste de Dias do Mês:"
        '
        'chkInAjusteMes30Dias
        '
        Me.chkInAjusteMes30Dias.AutoSize = True
        Me.chkInAjusteMes30Dias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInAjusteMes30Dias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInAjusteMes30Dias.Checked = True
        Me.chkInAjusteMes30Dias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInAjusteMes30Dias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInAjusteMes30Dias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInAjusteMes30Dias.Location = New System.Drawing.Point(16, 28)
        Me.chkInAjusteMes30Dias.Name = "chkInAjusteMes30Dias"
        Me.chkInAjusteMes30Dias.Size = New System.Drawing.Size(170, 17)
        Me.chkInAjusteMes30Dias.TabIndex = 0
        Me.chkInAjusteMes30Dias.Text = "&Mês com 31 dias para 30 dias:"
        Me.chkInAjusteMes30Dias.UseVisualStyleBackColor = False
        '
        'chkinAjusteFev30Dias
        '
        Me.chkinAjusteFev30Dias.AutoSize = True
        Me.chkinAjusteFev30Dias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAjusteFev30Dias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAjusteFev30Dias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAjusteFev30Dias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAjusteFev30Dias.Location = New System.Drawing.Point(14, 59)
        Me.chkinAjusteFev30Dias.Name = "chkinAjusteFev30Dias"
        Me.chkinAjusteFev30Dias.Size = New System.Drawing.Size(172, 17)
        Me.chkinAjusteFev30Dias.TabIndex = 1
        Me.chkinAjusteFev30Dias.Text = "Mês de Fe&vereiro para 30 dias:"
        Me.chkinAjusteFev30Dias.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(217, 311)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(450, 16)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Obs: O Sistema Posiciona no Primeiro Dia do Ciclo no Mês, a Contar de uma Data Re" & _
            "ferência:"
        '
        'fraParametroFaltasDias
        '
        Me.fraParametroFaltasDias.BackColor = System.Drawing.SystemColors.Control
        Me.fraParametroFaltasDias.Controls.Add(Me.optHorasEscalaFalta)
        Me.fraParametroFaltasDias.Controls.Add(Me.optHorasPadraoDiaFalta)
        Me.fraParametroFaltasDias.Controls.Add(Me.chkContaDiasNaoTrabalhados)
        Me.fraParametroFaltasDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParametroFaltasDias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParametroFaltasDias.Location = New System.Drawing.Point(623, 199)
        Me.fraParametroFaltasDias.Name = "fraParametroFaltasDias"
        Me.fraParametroFaltasDias.Size = New System.Drawing.Size(227, 97)
        Me.fraParametroFaltasDias.TabIndex = 16
        Me.fraParametroFaltasDias.TabStop = False
        Me.fraParametroFaltasDias.Text = "Regra para: (Faltas em Dias)"
        '
        'optHorasEscalaFalta
        '
        Me.optHorasEscalaFalta.AutoSize = True
        Me.optHorasEscalaFalta.BackColor = System.Drawing.SystemColors.Control
        Me.optHorasEscalaFalta.Checked = True
        Me.optHorasEscalaFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHorasEscalaFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHorasEscalaFalta.Location = New System.Drawing.Point(11, 20)
        Me.optHorasEscalaFalta.Name = "optHorasEscalaFalta"
        Me.optHorasEscalaFalta.Size = New System.Drawing.Size(103, 17)
        Me.optHorasEscalaFalta.TabIndex = 0
        Me.optHorasEscalaFalta.TabStop = True
        Me.optHorasEscalaFalta.Text = "H&oras da Escala"
        Me.optHorasEscalaFalta.UseVisualStyleBackColor = False
        '
        'optHorasPadraoDiaFalta
        '
        Me.optHorasPadraoDiaFalta.AutoSize = True
        Me.optHorasPadraoDiaFalta.BackColor = System.Drawing.SystemColors.Control
        Me.optHorasPadraoDiaFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHorasPadraoDiaFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHorasPadraoDiaFalta.Location = New System.Drawing.Point(10, 43)
        Me.optHorasPadraoDiaFalta.Name = "optHorasPadraoDiaFalta"
        Me.optHorasPadraoDiaFalta.Size = New System.Drawing.Size(124, 17)
        Me.optHorasPadraoDiaFalta.TabIndex = 1
        Me.optHorasPadraoDiaFalta.TabStop = True
        Me.optHorasPadraoDiaFalta.Text = "Horas &Padrão do Dia"
        Me.optHorasPadraoDiaFalta.UseVisualStyleBackColor = False
        '
        'chkContaDiasNaoTrabalhados
        '
        Me.chkContaDiasNaoTrabalhados.AutoSize = True
        Me.chkContaDiasNaoTrabalhados.BackColor = System.Drawing.SystemColors.Control
        Me.chkContaDiasNaoTrabalhados.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkContaDiasNaoTrabalhados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContaDiasNaoTrabalhados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContaDiasNaoTrabalhados.Location = New System.Drawing.Point(6, 70)
        Me.chkContaDiasNaoTrabalhados.Name = "chkContaDiasNaoTrabalhados"
        Me.chkContaDiasNaoTrabalhados.Size = New System.Drawing.Size(213, 17)
        Me.chkContaDiasNaoTrabalhados.TabIndex = 2
        Me.chkContaDiasNaoTrabalhados.Text = "&Contar faltas para dias não trabalhados:"
        Me.chkContaDiasNaoTrabalhados.UseVisualStyleBackColor = False
        '
        'trgEscala
        '
        Me.trgEscala.AutoRedraw = True
        Me.trgEscala.Editable = True
        Me.trgEscala.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEscala.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.Left
        GridColumn1.Header = "Dia"
        GridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn1.Length = 0
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridColumn1.VListStyle = SUControls.SUGridStyle.sugAutomatic
        GridColumn1.Width = 6
        GridColumn1.ZeroIsValid = False
        GridColumn2.Alignment = SUControls.SUGridAlignment.Left
        GridColumn2.Editable = True
        GridColumn2.Header = "Situação"
        GridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn2.HelpContextID = 90000
        GridColumn2.Length = 0
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridVListItem2.Data = "A"
        GridVListItem2.Text = ""
        GridVListItem3.Data = "Compensado"
        GridVListItem3.Text = "Compensado"
        GridVListItem4.Data = "Trabalhado"
        GridVListItem4.Text = "Trabalhado"
        GridVListItem5.Data = "Repouso"
        GridVListItem5.Text = "Repouso"
        GridVListItem6.Data = "Não Trabalhado"
        GridVListItem6.Text = "Não Trabalhado"
        GridColumn2.VList.Add(GridVListItem2)
        GridColumn2.VList.Add(GridVListItem3)
        GridColumn2.VList.Add(GridVListItem4)
        GridColumn2.VList.Add(GridVListItem5)
        GridColumn2.VList.Add(GridVListItem6)
        GridColumn2.VListStyle = SUControls.SUGridStyle.sugDropDown_Style
        GridColumn2.VListTranslate = True
        GridColumn2.VListType = SUControls.SUGridVListType.sugManual
        GridColumn2.Width = 13
        GridColumn2.ZeroIsValid = False
        GridColumn3.Alignment = SUControls.SUGridAlignment.Right
        GridColumn3.DataType = SUControls.SUGridColumnDataType.sugTypeNumeric
        GridColumn3.Editable = True
        GridColumn3.Header = "Horário"
        GridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn3.HelpButton = True
        GridColumn3.HelpContextID = 90000
        GridColumn3.Length = 0
        GridColumn3.Mask = "##0"
        GridColumn3.Required = True
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridVListItem7.Data = "N"
        GridVListItem7.Text = "N"
        GridVListItem8.Data = "O"
        GridVListItem8.Text = "O"
        GridColumn3.VList.Add(GridVListItem7)
        GridColumn3.VList.Add(GridVListItem8)
        GridColumn3.VListDefault = 1
        GridColumn3.VListStyle = SUControls.SUGridStyle.sugAutomatic
        GridColumn3.Width = 8
        GridColumn3.ZeroIsValid = True
        GridColumn4.Alignment = SUControls.SUGridAlignment.Right
        GridColumn4.DataType = SUControls.SUGridColumnDataType.sugTypeNumeric
        GridColumn4.Editable = True
        GridColumn4.Header = "Horas Trabalhadas"
        GridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn4.HelpContextID = 90000
        GridColumn4.Length = 0
        GridColumn4.Mask = "#0.0000"
        GridColumn4.Required = True
        GridColumn4.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridVListItem9.Data = "N 2,4"
        GridVListItem9.Text = "N 2,4"
        GridVListItem10.Data = "O"
        GridVListItem10.Text = "O"
        GridColumn4.VList.Add(GridVListItem9)
        GridColumn4.VList.Add(GridVListItem10)
        GridColumn4.VListDefault = 1
        GridColumn4.VListStyle = SUControls.SUGridStyle.sugAutomatic
        GridColumn4.ZeroIsValid = True
        GridColumn5.Alignment = SUControls.SUGridAlignment.Right
        GridColumn5.DataType = SUControls.SUGridColumnDataType.sugTypeNumeric
        GridColumn5.Editable = True
        GridColumn5.Header = "Horas com Adicional Noturno"
        GridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn5.HelpContextID = 90000
        GridColumn5.Length = 0
        GridColumn5.Mask = "#0.0000"
        GridColumn5.Required = True
        GridColumn5.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridVListItem11.Data = "N 2,4"
        GridVListItem11.Text = "N 2,4"
        GridVListItem12.Data = "O"
        GridVListItem12.Text = "O"
        GridColumn5.VList.Add(GridVListItem11)
        GridColumn5.VList.Add(GridVListItem12)
        GridColumn5.VListDefault = 1
        GridColumn5.VListStyle = SUControls.SUGridStyle.sugAutomatic
        GridColumn5.Width = 24
        GridColumn5.ZeroIsValid = True
        GridColumn6.Alignment = SUControls.SUGridAlignment.Right
        GridColumn6.DataType = SUControls.SUGridColumnDataType.sugTypeNumeric
        GridColumn6.Editable = True
        GridColumn6.Header = "Excedente Diurnas"
        GridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn6.HelpContextID = 90000
        GridColumn6.Length = 0
        GridColumn6.Mask = "#0.0000"
        GridColumn6.Required = True
        GridColumn6.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridVListItem13.Data = "N 2,4"
        GridVListItem13.Text = "N 2,4"
        GridVListItem14.Data = "O"
        GridVListItem14.Text = "O"
        GridColumn6.VList.Add(GridVListItem13)
        GridColumn6.VList.Add(GridVListItem14)
        GridColumn6.VListDefault = 1
        GridColumn6.VListStyle = SUControls.SUGridStyle.sugAutomatic
        GridColumn6.Width = 16
        GridColumn6.ZeroIsValid = True
        GridColumn7.Alignment = SUControls.SUGridAlignment.Right
        GridColumn7.DataType = SUControls.SUGridColumnDataType.sugTypeNumeric
        GridColumn7.Editable = True
        GridColumn7.Header = "Excedente Noturnas"
        GridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        GridColumn7.HelpContextID = 90000
        GridColumn7.LeaveIfEmpty = True
        GridColumn7.LeaveIfZero = True
        GridColumn7.Length = 0
        GridColumn7.Mask = "#0.0000"
        GridColumn7.Required = True
        GridColumn7.Scrollbar = SUControls.SUGridScrollBar.[In]
        GridVListItem15.Data = "N 2,4"
        GridVListItem15.Text = "N 2,4"
        GridVListItem16.Data = "O"
        GridVListItem16.Text = "O"
        GridVListItem17.Data = "S"
        GridVListItem17.Text = "S"
        GridColumn7.VList.Add(GridVListItem15)
        GridColumn7.VList.Add(GridVListItem16)
        GridColumn7.VList.Add(GridVListItem17)
        GridColumn7.VListDefault = 1
        GridColumn7.VListStyle = SUControls.SUGridStyle.sugAutomatic
        GridColumn7.Width = 14
        GridColumn7.ZeroIsValid = True
        GridLayout1.Columns.Add(GridColumn1)
        GridLayout1.Columns.Add(GridColumn2)
        GridLayout1.Columns.Add(GridColumn3)
        GridLayout1.Columns.Add(GridColumn4)
        GridLayout1.Columns.Add(GridColumn5)
        GridLayout1.Columns.Add(GridColumn6)
        GridLayout1.Columns.Add(GridColumn7)
        Me.trgEscala.Layouts.Add(GridLayout1)
        Me.trgEscala.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.trgEscala.Location = New System.Drawing.Point(21, 332)
        Me.trgEscala.Name = "trgEscala"
        Me.trgEscala.RemoveEmptyRowOnExit = True
        Me.trgEscala.Size = New System.Drawing.Size(642, 142)
        Me.trgEscala.TabIndex = 19
        '
        'msknrDiaInicioPonto
        '
        Me.msknrDiaInicioPonto.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrDiaInicioPonto.Caption = "Dia de Início do Período de Ponto:"
        Me.msknrDiaInicioPonto.ConsiderNullAsZero = False
        Me.msknrDiaInicioPonto.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrDiaInicioPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiaInicioPonto.KeyPreview = True
        Me.msknrDiaInicioPonto.Location = New System.Drawing.Point(13, 74)
        Me.msknrDiaInicioPonto.Mask = "00"
        Me.msknrDiaInicioPonto.Name = "msknrDiaInicioPonto"
        Me.msknrDiaInicioPonto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrDiaInicioPonto.Size = New System.Drawing.Size(199, 20)
        Me.msknrDiaInicioPonto.TabIndex = 9
        '
        'pnlLayoutCalendario
        '
        Me.pnlLayoutCalendario.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlLayoutCalendario.ColumnCount = 7
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.pnlLayoutCalendario.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28572!))
        Me.pnlLayoutCalendario.Controls.Add(Me.Fig0, 0, 2)
        Me.pnlLayoutCalendario.Controls.Add(Me.cmdProximo, 6, 0)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblMesAno, 1, 0)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana6, 6, 1)
        Me.pnlLayoutCalendario.Controls.Add(Me.cmdAnterior, 0, 0)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana5, 1, 1)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana0, 0, 1)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana2, 2, 1)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana4, 3, 1)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana3, 4, 1)
        Me.pnlLayoutCalendario.Controls.Add(Me.lblDiaSemana1, 5, 1)
        Me.pnlLayoutCalendario.Location = New System.Drawing.Point(671, 331)
        Me.pnlLayoutCalendario.Name = "pnlLayoutCalendario"
        Me.pnlLayoutCalendario.RowCount = 3
        Me.pnlLayoutCalendario.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlLayoutCalendario.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlLayoutCalendario.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.pnlLayoutCalendario.Size = New System.Drawing.Size(157, 143)
        Me.pnlLayoutCalendario.TabIndex = 61
        '
        'Fig0
        '
        Me.Fig0.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Fig0.AutoRedraw = True
        Me.Fig0.BackColor = System.Drawing.Color.White
        Me.Fig0.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlLayoutCalendario.SetColumnSpan(Me.Fig0, 7)
        Me.Fig0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fig0.FillColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Fig0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fig0.ForeColor = System.Drawing.SystemColors.Control
        Me.Fig0.Location = New System.Drawing.Point(0, 40)
        Me.Fig0.Margin = New System.Windows.Forms.Padding(0)
        Me.Fig0.Name = "Fig0"
        Me.Fig0.Size = New System.Drawing.Size(157, 103)
        Me.Fig0.TabIndex = 2
        Me.Fig0.TabStop = False
        '
        'cmdProximo
        '
        Me.cmdProximo.AutoSize = True
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Location = New System.Drawing.Point(132, 0)
        Me.cmdProximo.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Size = New System.Drawing.Size(25, 20)
        Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximo.TabIndex = 1
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.Text = ">"
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'lblMesAno
        '
        Me.lblMesAno.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMesAno.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.pnlLayoutCalendario.SetColumnSpan(Me.lblMesAno, 5)
        Me.lblMesAno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMesAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesAno.Location = New System.Drawing.Point(25, 1)
        Me.lblMesAno.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMesAno.Name = "lblMesAno"
        Me.lblMesAno.Size = New System.Drawing.Size(104, 17)
        Me.lblMesAno.TabIndex = 52
        Me.lblMesAno.Text = "Janeiro"
        Me.lblMesAno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDiaSemana6
        '
        Me.lblDiaSemana6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana6.AutoSize = True
        Me.lblDiaSemana6.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana6.Location = New System.Drawing.Point(133, 20)
        Me.lblDiaSemana6.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana6.Name = "lblDiaSemana6"
        Me.lblDiaSemana6.Size = New System.Drawing.Size(24, 20)
        Me.lblDiaSemana6.TabIndex = 43
        Me.lblDiaSemana6.Text = "S"
        Me.lblDiaSemana6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdAnterior
        '
        Me.cmdAnterior.AutoSize = True
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Location = New System.Drawing.Point(0, 0)
        Me.cmdAnterior.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(22, 20)
        Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAnterior.TabIndex = 0
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.Text = "<"
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'lblDiaSemana5
        '
        Me.lblDiaSemana5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana5.AutoSize = True
        Me.lblDiaSemana5.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana5.Location = New System.Drawing.Point(23, 20)
        Me.lblDiaSemana5.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana5.Name = "lblDiaSemana5"
        Me.lblDiaSemana5.Size = New System.Drawing.Size(21, 20)
        Me.lblDiaSemana5.TabIndex = 46
        Me.lblDiaSemana5.Text = "S"
        Me.lblDiaSemana5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDiaSemana0
        '
        Me.lblDiaSemana0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana0.AutoSize = True
        Me.lblDiaSemana0.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana0.Location = New System.Drawing.Point(1, 20)
        Me.lblDiaSemana0.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana0.Name = "lblDiaSemana0"
        Me.lblDiaSemana0.Size = New System.Drawing.Size(21, 20)
        Me.lblDiaSemana0.TabIndex = 51
        Me.lblDiaSemana0.Text = "D"
        Me.lblDiaSemana0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDiaSemana2
        '
        Me.lblDiaSemana2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana2.AutoSize = True
        Me.lblDiaSemana2.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana2.Location = New System.Drawing.Point(45, 20)
        Me.lblDiaSemana2.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana2.Name = "lblDiaSemana2"
        Me.lblDiaSemana2.Size = New System.Drawing.Size(21, 20)
        Me.lblDiaSemana2.TabIndex = 49
        Me.lblDiaSemana2.Text = "T"
        Me.lblDiaSemana2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDiaSemana4
        '
        Me.lblDiaSemana4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana4.AutoSize = True
        Me.lblDiaSemana4.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana4.Location = New System.Drawing.Point(67, 20)
        Me.lblDiaSemana4.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana4.Name = "lblDiaSemana4"
        Me.lblDiaSemana4.Size = New System.Drawing.Size(21, 20)
        Me.lblDiaSemana4.TabIndex = 47
        Me.lblDiaSemana4.Text = "Q"
        Me.lblDiaSemana4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDiaSemana3
        '
        Me.lblDiaSemana3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana3.AutoSize = True
        Me.lblDiaSemana3.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana3.Location = New System.Drawing.Point(89, 20)
        Me.lblDiaSemana3.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana3.Name = "lblDiaSemana3"
        Me.lblDiaSemana3.Size = New System.Drawing.Size(21, 20)
        Me.lblDiaSemana3.TabIndex = 48
        Me.lblDiaSemana3.Text = "Q"
        Me.lblDiaSemana3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDiaSemana1
        '
        Me.lblDiaSemana1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiaSemana1.AutoSize = True
        Me.lblDiaSemana1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblDiaSemana1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaSemana1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaSemana1.Location = New System.Drawing.Point(111, 20)
        Me.lblDiaSemana1.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblDiaSemana1.Name = "lblDiaSemana1"
        Me.lblDiaSemana1.Size = New System.Drawing.Size(21, 20)
        Me.lblDiaSemana1.TabIndex = 50
        Me.lblDiaSemana1.Text = "S"
        Me.lblDiaSemana1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdProximoEscala
        '
        Me.cmdProximoEscala.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoEscala.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoEscala.Image = CType(resources.GetObject("cmdProximoEscala.Image"), System.Drawing.Image)
        Me.cmdProximoEscala.Location = New System.Drawing.Point(169, 13)
        Me.cmdProximoEscala.Name = "cmdProximoEscala"
        Me.cmdProximoEscala.Picture = CType(resources.GetObject("cmdProximoEscala.Picture"), System.Drawing.Image)
        Me.cmdProximoEscala.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoEscala.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoEscala.TabIndex = 3
        Me.cmdProximoEscala.TabStop = False
        Me.cmdProximoEscala.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoEscala.UseVisualStyleBackColor = False
        '
        'cmdEscalaAnterior
        '
        Me.cmdEscalaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEscalaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEscalaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEscalaAnterior.Image = CType(resources.GetObject("cmdEscalaAnterior.Image"), System.Drawing.Image)
        Me.cmdEscalaAnterior.Location = New System.Drawing.Point(152, 13)
        Me.cmdEscalaAnterior.Name = "cmdEscalaAnterior"
        Me.cmdEscalaAnterior.Picture = CType(resources.GetObject("cmdEscalaAnterior.Picture"), System.Drawing.Image)
        Me.cmdEscalaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEscalaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEscalaAnterior.TabIndex = 2
        Me.cmdEscalaAnterior.TabStop = False
        Me.cmdEscalaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEscalaAnterior.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optHorario1)
        Me.Frame1.Controls.Add(Me.optHorario0)
        Me.Frame1.Controls.Add(Me.optHorario2)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(623, 102)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(227, 92)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Regra para: (Horas Padrão do Dia)"
        '
        'optHorario1
        '
        Me.optHorario1.AutoSize = True
        Me.optHorario1.BackColor = System.Drawing.SystemColors.Control
        Me.optHorario1.Checked = True
        Me.optHorario1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHorario1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHorario1.Location = New System.Drawing.Point(9, 42)
        Me.optHorario1.Name = "optHorario1"
        Me.optHorario1.Size = New System.Drawing.Size(188, 17)
        Me.optHorario1.TabIndex = 1
        Me.optHorario1.TabStop = True
        Me.optHorario1.Text = "Horas Jornada / &30 Dias (Horistas)"
        Me.optHorario1.UseVisualStyleBackColor = False
        '
        'optHorario0
        '
        Me.optHorario0.AutoSize = True
        Me.optHorario0.BackColor = System.Drawing.SystemColors.Control
        Me.optHorario0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHorario0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHorario0.Location = New System.Drawing.Point(9, 18)
        Me.optHorario0.Name = "optHorario0"
        Me.optHorario0.Size = New System.Drawing.Size(149, 17)
        Me.optHorario0.TabIndex = 0
        Me.optHorario0.TabStop = True
        Me.optHorario0.Text = "Horas Jorna&da / Dias Mês"
        Me.optHorario0.UseVisualStyleBackColor = False
        '
        'optHorario2
        '
        Me.optHorario2.AutoSize = True
        Me.optHorario2.BackColor = System.Drawing.SystemColors.Control
        Me.optHorario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHorario2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHorario2.Location = New System.Drawing.Point(9, 66)
        Me.optHorario2.Name = "optHorario2"
        Me.optHorario2.Size = New System.Drawing.Size(125, 17)
        Me.optHorario2.TabIndex = 2
        Me.optHorario2.TabStop = True
        Me.optHorario2.Text = "Horas Horário E&scala"
        Me.optHorario2.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroEscala
        '
        Me.cmdPrimeiroEscala.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroEscala.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroEscala.Image = CType(resources.GetObject("cmdPrimeiroEscala.Image"), System.Drawing.Image)
        Me.cmdPrimeiroEscala.Location = New System.Drawing.Point(135, 13)
        Me.cmdPrimeiroEscala.Name = "cmdPrimeiroEscala"
        Me.cmdPrimeiroEscala.Picture = CType(resources.GetObject("cmdPrimeiroEscala.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroEscala.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroEscala.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroEscala.TabIndex = 1
        Me.cmdPrimeiroEscala.TabStop = False
        Me.cmdPrimeiroEscala.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroEscala.UseVisualStyleBackColor = False
        '
        'chkInMesAntPonto
        '
        Me.chkInMesAntPonto.BackColor = System.Drawing.SystemColors.Control
        Me.chkInMesAntPonto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInMesAntPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInMesAntPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInMesAntPonto.Location = New System.Drawing.Point(213, 76)
        Me.chkInMesAntPonto.Name = "chkInMesAntPonto"
        Me.chkInMesAntPonto.Size = New System.Drawing.Size(93, 18)
        Me.chkInMesAntPonto.TabIndex = 10
        Me.chkInMesAntPonto.Text = "Mês A&nterior:"
        Me.chkInMesAntPonto.UseVisualStyleBackColor = False
        '
        'cmdUltimoEscala
        '
        Me.cmdUltimoEscala.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoEscala.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoEscala.Image = CType(resources.GetObject("cmdUltimoEscala.Image"), System.Drawing.Image)
        Me.cmdUltimoEscala.Location = New System.Drawing.Point(186, 13)
        Me.cmdUltimoEscala.Name = "cmdUltimoEscala"
        Me.cmdUltimoEscala.Picture = CType(resources.GetObject("cmdUltimoEscala.Picture"), System.Drawing.Image)
        Me.cmdUltimoEscala.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoEscala.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoEscala.TabIndex = 4
        Me.cmdUltimoEscala.TabStop = False
        Me.cmdUltimoEscala.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoEscala.UseVisualStyleBackColor = False
        '
        'txtdsRevezamento
        '
        Me.txtdsRevezamento.Caption = "Revezamento:"
        Me.txtdsRevezamento.ConsiderNullAsZero = False
        Me.txtdsRevezamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsRevezamento.KeyPreview = True
        Me.txtdsRevezamento.Location = New System.Drawing.Point(342, 52)
        Me.txtdsRevezamento.MaxLength = 15
        Me.txtdsRevezamento.Name = "txtdsRevezamento"
        Me.txtdsRevezamento.Size = New System.Drawing.Size(293, 20)
        Me.txtdsRevezamento.TabIndex = 11
        '
        'mskCdEscala
        '
        Me.mskCdEscala.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdEscala.Caption = "Código:"
        Me.mskCdEscala.ConsiderNullAsZero = False
        Me.mskCdEscala.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEscala.HelpButton = True
        Me.mskCdEscala.KeyPreview = True
        Me.mskCdEscala.Location = New System.Drawing.Point(29, 12)
        Me.mskCdEscala.Mask = "##0"
        Me.mskCdEscala.Name = "mskCdEscala"
        Me.mskCdEscala.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdEscala.Size = New System.Drawing.Size(102, 20)
        Me.mskCdEscala.TabIndex = 0
        '
        'msknrDiaInicioFalta
        '
        Me.msknrDiaInicioFalta.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrDiaInicioFalta.Caption = "Dia de Início do Período de Faltas:"
        Me.msknrDiaInicioFalta.ConsiderNullAsZero = False
        Me.msknrDiaInicioFalta.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrDiaInicioFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiaInicioFalta.KeyPreview = True
        Me.msknrDiaInicioFalta.Location = New System.Drawing.Point(13, 52)
        Me.msknrDiaInicioFalta.Mask = "00"
        Me.msknrDiaInicioFalta.Name = "msknrDiaInicioFalta"
        Me.msknrDiaInicioFalta.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrDiaInicioFalta.Size = New System.Drawing.Size(199, 20)
        Me.msknrDiaInicioFalta.TabIndex = 7
        '
        'txtHrMensal
        '
        Me.txtHrMensal.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrMensal.Caption = "Horas Mês 30 Dias:"
        Me.txtHrMensal.ConsiderNullAsZero = False
        Me.txtHrMensal.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrMensal.KeyPreview = True
        Me.txtHrMensal.Location = New System.Drawing.Point(98, 477)
        Me.txtHrMensal.Mask = "##0,00"
        Me.txtHrMensal.Name = "txtHrMensal"
        Me.txtHrMensal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtHrMensal.Size = New System.Drawing.Size(191, 20)
        Me.txtHrMensal.TabIndex = 21
        '
        'chkInMesAntFalta
        '
        Me.chkInMesAntFalta.BackColor = System.Drawing.SystemColors.Control
        Me.chkInMesAntFalta.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInMesAntFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInMesAntFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInMesAntFalta.Location = New System.Drawing.Point(213, 55)
        Me.chkInMesAntFalta.Name = "chkInMesAntFalta"
        Me.chkInMesAntFalta.Size = New System.Drawing.Size(93, 18)
        Me.chkInMesAntFalta.TabIndex = 8
        Me.chkInMesAntFalta.Text = "Mês An&terior:"
        Me.chkInMesAntFalta.UseVisualStyleBackColor = False
        '
        'mskDtEscala
        '
        Me.mskDtEscala.Caption = "Data:"
        Me.mskDtEscala.ConsiderNullAsZero = False
        Me.mskDtEscala.DataType = SUControls.SUMaskDataType.DateS
        Me.mskDtEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEscala.HelpButton = True
        Me.mskDtEscala.KeyPreview = True
        Me.mskDtEscala.Location = New System.Drawing.Point(519, 12)
        Me.mskDtEscala.Mask = "MM/YYYY"
        Me.mskDtEscala.Name = "mskDtEscala"
        Me.mskDtEscala.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtEscala.Size = New System.Drawing.Size(116, 20)
        Me.mskDtEscala.TabIndex = 6
        Me.mskDtEscala.Version = SUControls.SUMaskButton.Calendar
        '
        'txtHrExcNoturnaMensal
        '
        Me.txtHrExcNoturnaMensal.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrExcNoturnaMensal.ConsiderNullAsZero = False
        Me.txtHrExcNoturnaMensal.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrExcNoturnaMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrExcNoturnaMensal.KeyPreview = True
        Me.txtHrExcNoturnaMensal.Location = New System.Drawing.Point(542, 477)
        Me.txtHrExcNoturnaMensal.Mask = "###0,00"
        Me.txtHrExcNoturnaMensal.Name = "txtHrExcNoturnaMensal"
        Me.txtHrExcNoturnaMensal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtHrExcNoturnaMensal.Size = New System.Drawing.Size(121, 20)
        Me.txtHrExcNoturnaMensal.TabIndex = 24
        '
        'mskNrDias
        '
        Me.mskNrDias.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrDias.Caption = "Dias do Ciclo do Horário Escala:"
        Me.mskNrDias.ConsiderNullAsZero = False
        Me.mskNrDias.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDias.KeyPreview = True
        Me.mskNrDias.Location = New System.Drawing.Point(20, 309)
        Me.mskNrDias.Mask = "##0"
        Me.mskNrDias.Name = "mskNrDias"
        Me.mskNrDias.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrDias.Size = New System.Drawing.Size(191, 23)
        Me.mskNrDias.TabIndex = 17
        '
        'txtHrExcDiurnaMensal
        '
        Me.txtHrExcDiurnaMensal.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrExcDiurnaMensal.ConsiderNullAsZero = False
        Me.txtHrExcDiurnaMensal.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrExcDiurnaMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrExcDiurnaMensal.KeyPreview = True
        Me.txtHrExcDiurnaMensal.Location = New System.Drawing.Point(441, 477)
        Me.txtHrExcDiurnaMensal.Mask = "###0,00"
        Me.txtHrExcDiurnaMensal.Name = "txtHrExcDiurnaMensal"
        Me.txtHrExcDiurnaMensal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtHrExcDiurnaMensal.Size = New System.Drawing.Size(97, 20)
        Me.txtHrExcDiurnaMensal.TabIndex = 23
        '
        'mskData
        '
        Me.mskData.ConsiderNullAsZero = False
        Me.mskData.DataType = SUControls.SUMaskDataType.DateS
        Me.mskData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskData.KeyPreview = True
        Me.mskData.Location = New System.Drawing.Point(753, 477)
        Me.mskData.Mask = "DD/MM/YYYY"
        Me.mskData.Name = "mskData"
        Me.mskData.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskData.Size = New System.Drawing.Size(81, 20)
        Me.mskData.TabIndex = 100
        Me.mskData.Visible = False
        '
        'txtHrAdicNoturnoMensal
        '
        Me.txtHrAdicNoturnoMensal.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrAdicNoturnoMensal.ConsiderNullAsZero = False
        Me.txtHrAdicNoturnoMensal.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrAdicNoturnoMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrAdicNoturnoMensal.KeyPreview = True
        Me.txtHrAdicNoturnoMensal.Location = New System.Drawing.Point(294, 477)
        Me.txtHrAdicNoturnoMensal.Mask = "###0,00"
        Me.txtHrAdicNoturnoMensal.Name = "txtHrAdicNoturnoMensal"
        Me.txtHrAdicNoturnoMensal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtHrAdicNoturnoMensal.Size = New System.Drawing.Size(143, 20)
        Me.txtHrAdicNoturnoMensal.TabIndex = 22
        '
        'txtHrSemanal
        '
        Me.txtHrSemanal.ConsiderNullAsZero = False
        Me.txtHrSemanal.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrSemanal.Enabled = False
        Me.txtHrSemanal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrSemanal.KeyPreview = True
        Me.txtHrSemanal.Location = New System.Drawing.Point(672, 477)
        Me.txtHrSemanal.Mask = "###0,00"
        Me.txtHrSemanal.Name = "txtHrSemanal"
        Me.txtHrSemanal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtHrSemanal.Size = New System.Drawing.Size(75, 20)
        Me.txtHrSemanal.TabIndex = 3
        Me.txtHrSemanal.TabStop = False
        Me.txtHrSemanal.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton1.AccessKey = "G"
        ButtonBarButton1.[Default] = True
        ButtonBarButton1.Enabled = False
        ButtonBarButton1.Text = "Grava"
        ButtonBarButton2.AccessKey = "E"
        ButtonBarButton2.CausesValidation = False
        ButtonBarButton2.[Default] = True
        ButtonBarButton2.Enabled = False
        ButtonBarButton2.Text = "Exclui"
        ButtonBarButton3.AccessKey = "I"
        ButtonBarButton3.[Default] = True
        ButtonBarButton3.Text = "Imprime"
        ButtonBarButton4.AccessKey = "L"
        ButtonBarButton4.CausesValidation = False
        ButtonBarButton4.[Default] = True
        ButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(868, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmEscala
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(868, 555)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlGeral)
        Me.Controls.Add(Me.panImpressao)
        Me.HelpContextID = 90000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(283, 174)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEscala"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "GPCGESCA"
        Me.Text = "Escala de Horário"
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panImpressao.ResumeLayout(False)
        Me.groupBoxImpressao.ResumeLayout(False)
        Me.groupBoxImpressao.PerformLayout()
        CType(Me.mskcdEscalaImp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGeral.ResumeLayout(False)
        Me.pnlGeral.PerformLayout()
        CType(Me.txtDsEscala, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.fraParametroFaltasDias.ResumeLayout(False)
        Me.fraParametroFaltasDias.PerformLayout()
        CType(Me.trgEscala, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDiaInicioPonto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLayoutCalendario.ResumeLayout(False)
        Me.pnlLayoutCalendario.PerformLayout()
        CType(Me.Fig0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.txtdsRevezamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEscala, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDiaInicioFalta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrMensal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtEscala, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrExcNoturnaMensal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrExcDiurnaMensal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrAdicNoturnoMensal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrSemanal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents panImpressao As SUControls.SUPictureBox
    Public WithEvents groupBoxImpressao As SUControls.SUFrame
    Public WithEvents mskcdEscalaImp As SUControls.SUMask
    Public WithEvents cmdImpressaoOK As SUControls.SUCommandButton
    Public WithEvents cmdImpressaoCancel As SUControls.SUCommandButton
    Public WithEvents cboMes As SUControls.SUComboBox
    Public WithEvents lblEscalaImp As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents pnlGeral As SUControls.SUPictureBox
    Public WithEvents txtDsEscala As SUControls.SUMask
    Public WithEvents GroupBox2 As SUControls.SUFrame
    Public WithEvents chkInAjusteHorasJornada As SUControls.SUCheckBox
    Public WithEvents optInJornadaMovtoEscala As SUControls.SUOptionButton
    Public WithEvents optInJornadaCiclo As SUControls.SUOptionButton
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents GroupBox1 As SUControls.SUFrame
    Public WithEvents chkInAjusteMes30Dias As SUControls.SUCheckBox
    Public WithEvents chkinAjusteFev30Dias As SUControls.SUCheckBox
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents fraParametroFaltasDias As SUControls.SUFrame
    Public WithEvents optHorasEscalaFalta As SUControls.SUOptionButton
    Public WithEvents optHorasPadraoDiaFalta As SUControls.SUOptionButton
    Public WithEvents chkContaDiasNaoTrabalhados As SUControls.SUCheckBox
    Public WithEvents trgEscala As SUControls.SUGrid
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents cbotmpParc As SUControls.SUComboBox
    Public WithEvents cboRegimeJornada As SUControls.SUComboBox
    Public WithEvents cboTipoJornada As SUControls.SUComboBox
    Public WithEvents lblContratoemTempoParcial As SUControls.SULabel
    Public WithEvents lblRegimeJornada As SUControls.SULabel
    Public WithEvents lblTipoJornada As SUControls.SULabel
    Public WithEvents msknrDiaInicioPonto As SUControls.SUMask
    Friend WithEvents pnlLayoutCalendario As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Fig0 As SUControls.SUPictureBox
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents lblMesAno As SUControls.SULabel
    Public WithEvents lblDiaSemana6 As SUControls.SULabel
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents lblDiaSemana5 As SUControls.SULabel
    Public WithEvents lblDiaSemana0 As SUControls.SULabel
    Public WithEvents lblDiaSemana2 As SUControls.SULabel
    Public WithEvents lblDiaSemana4 As SUControls.SULabel
    Public WithEvents lblDiaSemana3 As SUControls.SULabel
    Public WithEvents lblDiaSemana1 As SUControls.SULabel
    Public WithEvents cmdProximoEscala As SUControls.SUFocusButton
    Public WithEvents cmdEscalaAnterior As SUControls.SUFocusButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optHorario1 As SUControls.SUOptionButton
    Public WithEvents optHorario0 As SUControls.SUOptionButton
    Public WithEvents optHorario2 As SUControls.SUOptionButton
    Public WithEvents cmdPrimeiroEscala As SUControls.SUFocusButton
    Public WithEvents chkInMesAntPonto As SUControls.SUCheckBox
    Public WithEvents cmdUltimoEscala As SUControls.SUFocusButton
    Public WithEvents txtdsRevezamento As SUControls.SUMask
    Public WithEvents mskCdEscala As SUControls.SUMask
    Public WithEvents msknrDiaInicioFalta As SUControls.SUMask
    Public WithEvents txtHrMensal As SUControls.SUMask
    Public WithEvents chkInMesAntFalta As SUControls.SUCheckBox
    Public WithEvents mskDtEscala As SUControls.SUMask
    Public WithEvents txtHrExcNoturnaMensal As SUControls.SUMask
    Public WithEvents mskNrDias As SUControls.SUMask
    Public WithEvents txtHrExcDiurnaMensal As SUControls.SUMask
    Public WithEvents mskData As SUControls.SUMask
    Public WithEvents txtHrAdicNoturnoMensal As SUControls.SUMask
    Public WithEvents txtHrSemanal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
