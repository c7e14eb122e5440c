Imports GP.Comum

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIOPEManutencaoCadastral
    Inherits frmBase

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
        components = New System.ComponentModel.Container()
        Dim UnnamedButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim UnnamedButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim UnnamedButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDadosFuncionario = New SUControls.SUFrame()
        Me.lblRescisao = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.lblDtAdmissao = New SUControls.SULabel()
        Me.lblDtRescisao = New SUControls.SULabel()
        Me.lblLota = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.lblFilial = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblCargo_001 = New SUControls.SULabel()
        Me.lblDsCargo = New SUControls.SULabel()
        Me.fraLocal = New SUControls.SUFrame()
        Me.mskLocalExercicio = New SUControls.SUMask()
        Me.lblConformeLocal = New SUControls.SULabel()
        Me.lblLocalDeExercicio = New SUControls.SULabel()
        Me.fraClassificacaoProfissional = New SUControls.SUFrame()
        Me.SuButomOKQualProf = New SUControls.SUCommandButton()
        Me.lblQualificacao = New SUControls.SULabel()
        Me.cboSegmentacao = New SUControls.SUComboBox()
        Me.lblSegmentacao = New SUControls.SULabel()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.mskClassificaoProfissional = New SUControls.SUMask()
        Me.Label7 = New SUControls.SULabel()
        Me.lblSituacaocfeCargo = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblConformeCargo = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.SuFrameQualificacaoProfissional = New SUControls.SUFrame()
        Me.SuCheckListaQualificacaoProfissionalArt1 = New SUControls.SUCheckedListBox()
        Me.SuFechaListaQualifCadastral = New SUControls.SUCommandButton()
        Me.SuCheckListaQualificacaoProfissionalArt61 = New SUControls.SUCheckedListBox()
        Me.lblArtigo61 = New System.Windows.Forms.Label()
        Me.lblArtigo1 = New System.Windows.Forms.Label()
        Me.fraDadosFuncionario.SuspendLayout()
        Me.fraLocal.SuspendLayout()
        CType(Me.mskLocalExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraClassificacaoProfissional.SuspendLayout()
        CType(Me.mskClassificaoProfissional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrameQualificacaoProfissional.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraDadosFuncionario
        '
        Me.fraDadosFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosFuncionario.Controls.Add(Me.lblRescisao)
        Me.fraDadosFuncionario.Controls.Add(Me.Label1_003)
        Me.fraDadosFuncionario.Controls.Add(Me.lblDtAdmissao)
        Me.fraDadosFuncionario.Controls.Add(Me.lblDtRescisao)
        Me.fraDadosFuncionario.Controls.Add(Me.lblLota)
        Me.fraDadosFuncionario.Controls.Add(Me.Label3_000)
        Me.fraDadosFuncionario.Controls.Add(Me.lblFilial)
        Me.fraDadosFuncionario.Controls.Add(Me.Label5)
        Me.fraDadosFuncionario.Controls.Add(Me.lblCargo_001)
        Me.fraDadosFuncionario.Controls.Add(Me.lblDsCargo)
        Me.fraDadosFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosFuncionario.Location = New System.Drawing.Point(10, 98)
        Me.fraDadosFuncionario.Name = "fraDadosFuncionario"
        Me.fraDadosFuncionario.Size = New System.Drawing.Size(873, 162)
        Me.fraDadosFuncionario.TabIndex = 20
        Me.fraDadosFuncionario.TabStop = False
        '
        'lblRescisao
        '
        Me.lblRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblRescisao.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRescisao.Location = New System.Drawing.Point(13, 44)
        Me.lblRescisao.Name = "lblRescisao"
        Me.lblRescisao.Size = New System.Drawing.Size(80, 17)
        Me.lblRescisao.TabIndex = 30
        Me.lblRescisao.Text = "Data Rescisão:"
        Me.lblRescisao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(8, 17)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(85, 17)
        Me.Label1_003.TabIndex = 29
        Me.Label1_003.Text = "Data Admissão:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtAdmissao
        '
        Me.lblDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao.Location = New System.Drawing.Point(93, 17)
        Me.lblDtAdmissao.Name = "lblDtAdmissao"
        Me.lblDtAdmissao.Size = New System.Drawing.Size(76, 13)
        Me.lblDtAdmissao.TabIndex = 28
        '
        'lblDtRescisao
        '
        Me.lblDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtRescisao.Location = New System.Drawing.Point(92, 44)
        Me.lblDtRescisao.Name = "lblDtRescisao"
        Me.lblDtRescisao.Size = New System.Drawing.Size(76, 15)
        Me.lblDtRescisao.TabIndex = 27
        '
        'lblLota
        '
        Me.lblLota.BackColor = System.Drawing.SystemColors.Control
        Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLota.Location = New System.Drawing.Point(99, 102)
        Me.lblLota.Name = "lblLota"
        Me.lblLota.Size = New System.Drawing.Size(357, 15)
        Me.lblLota.TabIndex = 26
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(34, 102)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(60, 17)
        Me.Label3_000.TabIndex = 25
        Me.Label3_000.Text = "Lotação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFilial
        '
        Me.lblFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilial.Location = New System.Drawing.Point(99, 73)
        Me.lblFilial.Name = "lblFilial"
        Me.lblFilial.Size = New System.Drawing.Size(357, 15)
        Me.lblFilial.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(29, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Filial/Local:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCargo_001
        '
        Me.lblCargo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblCargo_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblCargo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCargo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCargo_001.Location = New System.Drawing.Point(33, 127)
        Me.lblCargo_001.Name = "lblCargo_001"
        Me.lblCargo_001.Size = New System.Drawing.Size(60, 17)
        Me.lblCargo_001.TabIndex = 22
        Me.lblCargo_001.Text = "Cargo:"
        Me.lblCargo_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsCargo
        '
        Me.lblDsCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCargo.Location = New System.Drawing.Point(101, 128)
        Me.lblDsCargo.Name = "lblDsCargo"
        Me.lblDsCargo.Size = New System.Drawing.Size(357, 15)
        Me.lblDsCargo.TabIndex = 21
        '
        'fraLocal
        '
        Me.fraLocal.BackColor = System.Drawing.SystemColors.Control
        Me.fraLocal.Controls.Add(Me.mskLocalExercicio)
        Me.fraLocal.Controls.Add(Me.lblConformeLocal)
        Me.fraLocal.Controls.Add(Me.lblLocalDeExercicio)
        Me.fraLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLocal.Location = New System.Drawing.Point(9, 264)
        Me.fraLocal.Name = "fraLocal"
        Me.fraLocal.Size = New System.Drawing.Size(876, 104)
        Me.fraLocal.TabIndex = 3
        Me.fraLocal.TabStop = False
        '
        'mskLocalExercicio
        '
        Me.mskLocalExercicio.Alignment = SUControls.SUMaskAlignment.faLeftJustifyLeftAligned
        Me.mskLocalExercicio.Caption = "Local de Exercício:"
        Me.mskLocalExercicio.ConsiderNullAsZero = False
        Me.mskLocalExercicio.DataType = SUControls.SUMaskDataType.String
        Me.mskLocalExercicio.DescriptionLength = 60
        Me.mskLocalExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLocalExercicio.HelpButton = True
        Me.mskLocalExercicio.KeyPreview = True
        Me.mskLocalExercicio.Location = New System.Drawing.Point(12, 59)
        Me.mskLocalExercicio.Mask = "########"
        Me.mskLocalExercicio.Name = "mskLocalExercicio"
        Me.mskLocalExercicio.Size = New System.Drawing.Size(854, 20)
        Me.mskLocalExercicio.TabIndex = 3
        '
        'lblConformeLocal
        '
        Me.lblConformeLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblConformeLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConformeLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConformeLocal.Location = New System.Drawing.Point(224, 24)
        Me.lblConformeLocal.Name = "lblConformeLocal"
        Me.lblConformeLocal.Size = New System.Drawing.Size(642, 32)
        Me.lblConformeLocal.TabIndex = 17
        Me.lblConformeLocal.Text = "NNNN - AAAAAAAAAAAAAAA"
        '
        'lblLocalDeExercicio
        '
        Me.lblLocalDeExercicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocalDeExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalDeExercicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocalDeExercicio.Location = New System.Drawing.Point(7, 24)
        Me.lblLocalDeExercicio.Name = "lblLocalDeExercicio"
        Me.lblLocalDeExercicio.Size = New System.Drawing.Size(209, 19)
        Me.lblLocalDeExercicio.TabIndex = 16
        Me.lblLocalDeExercicio.Text = "Local de Exercício cfe. Local de Trabalho:"
        '
        'fraClassificacaoProfissional
        '
        Me.fraClassificacaoProfissional.BackColor = System.Drawing.SystemColors.Control
        Me.fraClassificacaoProfissional.Controls.Add(Me.SuButomOKQualProf)
        Me.fraClassificacaoProfissional.Controls.Add(Me.lblQualificacao)
        Me.fraClassificacaoProfissional.Controls.Add(Me.cboSegmentacao)
        Me.fraClassificacaoProfissional.Controls.Add(Me.lblSegmentacao)
        Me.fraClassificacaoProfissional.Controls.Add(Me.cboSituacao)
        Me.fraClassificacaoProfissional.Controls.Add(Me.mskClassificaoProfissional)
        Me.fraClassificacaoProfissional.Controls.Add(Me.Label7)
        Me.fraClassificacaoProfissional.Controls.Add(Me.lblSituacaocfeCargo)
        Me.fraClassificacaoProfissional.Controls.Add(Me.Label4)
        Me.fraClassificacaoProfissional.Controls.Add(Me.lblConformeCargo)
        Me.fraClassificacaoProfissional.Controls.Add(Me.Label2)
        Me.fraClassificacaoProfissional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraClassificacaoProfissional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraClassificacaoProfissional.Location = New System.Drawing.Point(9, 372)
        Me.fraClassificacaoProfissional.Name = "fraClassificacaoProfissional"
        Me.fraClassificacaoProfissional.Size = New System.Drawing.Size(876, 182)
        Me.fraClassificacaoProfissional.TabIndex = 4
        Me.fraClassificacaoProfissional.TabStop = False
        '
        'SuButomOKQualProf
        '
        Me.SuButomOKQualProf.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SuButomOKQualProf.Location = New System.Drawing.Point(485, 150)
        Me.SuButomOKQualProf.Name = "SuButomOKQualProf"
        Me.SuButomOKQualProf.Size = New System.Drawing.Size(30, 23)
        Me.SuButomOKQualProf.TabIndex = 38
        Me.SuButomOKQualProf.UseVisualStyleBackColor = False
        '
        'lblQualificacao
        '
        Me.lblQualificacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblQualificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQualificacao.Location = New System.Drawing.Point(329, 155)
        Me.lblQualificacao.Name = "lblQualificacao"
        Me.lblQualificacao.Size = New System.Drawing.Size(150, 13)
        Me.lblQualificacao.TabIndex = 37
        Me.lblQualificacao.Text = "Qualificação Profissional:"
        Me.lblQualificacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSegmentacao
        '
        Me.cboSegmentacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSegmentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSegmentacao.Location = New System.Drawing.Point(174, 150)
        Me.cboSegmentacao.Name = "cboSegmentacao"
        Me.cboSegmentacao.Size = New System.Drawing.Size(133, 21)
        Me.cboSegmentacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSegmentacao.TabIndex = 35
        '
        'lblSegmentacao
        '
        Me.lblSegmentacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSegmentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSegmentacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSegmentacao.Location = New System.Drawing.Point(17, 153)
        Me.lblSegmentacao.Name = "lblSegmentacao"
        Me.lblSegmentacao.Size = New System.Drawing.Size(150, 13)
        Me.lblSegmentacao.TabIndex = 36
        Me.lblSegmentacao.Text = "Segmentação de Atuação:"
        Me.lblSegmentacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(174, 116)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(304, 21)
        Me.cboSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSituacao.TabIndex = 31
        '
        'mskClassificaoProfissional
        '
        Me.mskClassificaoProfissional.Alignment = SUControls.SUMaskAlignment.faLeftJustifyLeftAligned
        Me.mskClassificaoProfissional.Caption = "Categoria Profissional:"
        Me.mskClassificaoProfissional.ConsiderNullAsZero = False
        Me.mskClassificaoProfissional.DataType = SUControls.SUMaskDataType.String
        Me.mskClassificaoProfissional.DescriptionLength = 60
        Me.mskClassificaoProfissional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskClassificaoProfissional.HelpButton = True
        Me.mskClassificaoProfissional.KeyPreview = True
        Me.mskClassificaoProfissional.Location = New System.Drawing.Point(9, 53)
        Me.mskClassificaoProfissional.Mask = "####"
        Me.mskClassificaoProfissional.Name = "mskClassificaoProfissional"
        Me.mskClassificaoProfissional.Size = New System.Drawing.Size(852, 20)
        Me.mskClassificaoProfissional.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(5, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Situação Profissional cfe. Cargo:"
        '
        'lblSituacaocfeCargo
        '
        Me.lblSituacaocfeCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacaocfeCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacaocfeCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacaocfeCargo.Location = New System.Drawing.Point(174, 88)
        Me.lblSituacaocfeCargo.Name = "lblSituacaocfeCargo"
        Me.lblSituacaocfeCargo.Size = New System.Drawing.Size(687, 21)
        Me.lblSituacaocfeCargo.TabIndex = 33
        Me.lblSituacaocfeCargo.Text = "NNNN - AAAAAAAAAAAAAAA"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(17, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Situação Profissional:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblConformeCargo
        '
        Me.lblConformeCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblConformeCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConformeCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConformeCargo.Location = New System.Drawing.Point(195, 26)
        Me.lblConformeCargo.Name = "lblConformeCargo"
        Me.lblConformeCargo.Size = New System.Drawing.Size(671, 36)
        Me.lblConformeCargo.TabIndex = 19
        Me.lblConformeCargo.Text = "NNNN - AAAAAAAAAAAAAAA"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 19)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Categoria Profissional cfe. Cargo:"
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.String
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 214030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(222, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.faHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(68, 41)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(456, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 214020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(60, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        UnnamedButtonBarButton1.AccessKey = "G"
        UnnamedButtonBarButton1.[Default] = True
        UnnamedButtonBarButton1.Text = "Grava"
        UnnamedButtonBarButton2.AccessKey = "E"
        UnnamedButtonBarButton2.CausesValidation = False
        UnnamedButtonBarButton2.[Default] = True
        UnnamedButtonBarButton2.Text = "Exclui"
        UnnamedButtonBarButton3.AccessKey = "L"
        UnnamedButtonBarButton3.CausesValidation = False
        UnnamedButtonBarButton3.[Default] = True
        UnnamedButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(UnnamedButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(UnnamedButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(UnnamedButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(936, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'SuFrameQualificacaoProfissional
        '
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.lblArtigo1)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.lblArtigo61)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.SuCheckListaQualificacaoProfissionalArt1)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.SuFechaListaQualifCadastral)
        Me.SuFrameQualificacaoProfissional.Controls.Add(Me.SuCheckListaQualificacaoProfissionalArt61)
        Me.SuFrameQualificacaoProfissional.Location = New System.Drawing.Point(0, 41)
        Me.SuFrameQualificacaoProfissional.Name = "SuFrameQualificacaoProfissional"
        Me.SuFrameQualificacaoProfissional.Size = New System.Drawing.Size(936, 513)
        Me.SuFrameQualificacaoProfissional.TabIndex = 22
        Me.SuFrameQualificacaoProfissional.TabStop = False
        Me.SuFrameQualificacaoProfissional.Visible = False
        '
        'SuCheckListaQualificacaoProfissionalArt1
        '
        Me.SuCheckListaQualificacaoProfissionalArt1.FormattingEnabled = True
        Me.SuCheckListaQualificacaoProfissionalArt1.HorizontalScrollbar = True
        Me.SuCheckListaQualificacaoProfissionalArt1.Location = New System.Drawing.Point(18, 297)
        Me.SuCheckListaQualificacaoProfissionalArt1.Name = "SuCheckListaQualificacaoProfissionalArt1"
        Me.SuCheckListaQualificacaoProfissionalArt1.Size = New System.Drawing.Size(900, 154)
        Me.SuCheckListaQualificacaoProfissionalArt1.TabIndex = 40
        '
        'SuFechaListaQualifCadastral
        '
        Me.SuFechaListaQualifCadastral.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SuFechaListaQualifCadastral.Location = New System.Drawing.Point(888, 457)
        Me.SuFechaListaQualifCadastral.Name = "SuFechaListaQualifCadastral"
        Me.SuFechaListaQualifCadastral.Size = New System.Drawing.Size(30, 23)
        Me.SuFechaListaQualifCadastral.TabIndex = 39
        Me.SuFechaListaQualifCadastral.UseVisualStyleBackColor = False
        '
        'SuCheckListaQualificacaoProfissionalArt61
        '
        Me.SuCheckListaQualificacaoProfissionalArt61.FormattingEnabled = True
        Me.SuCheckListaQualificacaoProfissionalArt61.HorizontalScrollbar = True
        Me.SuCheckListaQualificacaoProfissionalArt61.Location = New System.Drawing.Point(19, 90)
        Me.SuCheckListaQualificacaoProfissionalArt61.Name = "SuCheckListaQualificacaoProfissionalArt61"
        Me.SuCheckListaQualificacaoProfissionalArt61.Size = New System.Drawing.Size(900, 154)
        Me.SuCheckListaQualificacaoProfissionalArt61.TabIndex = 0
        '
        'lblArtigo61
        '
        Me.lblArtigo61.AutoSize = True
        Me.lblArtigo61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtigo61.Location = New System.Drawing.Point(17, 71)
        Me.lblArtigo61.Name = "lblArtigo61"
        Me.lblArtigo61.Size = New System.Drawing.Size(106, 16)
        Me.lblArtigo61.TabIndex = 41
        Me.lblArtigo61.Text = "Art. 61 da LDB"
        '
        'lblArtigo1
        '
        Me.lblArtigo1.AutoSize = True
        Me.lblArtigo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtigo1.Location = New System.Drawing.Point(17, 278)
        Me.lblArtigo1.Name = "lblArtigo1"
        Me.lblArtigo1.Size = New System.Drawing.Size(193, 16)
        Me.lblArtigo1.TabIndex = 42
        Me.lblArtigo1.Text = "Art. 1 da Lei nº 13.935/2019"
        '
        'frmSIOPEManutencaoCadastral
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(936, 556)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDadosFuncionario)
        Me.Controls.Add(Me.fraLocal)
        Me.Controls.Add(Me.fraClassificacaoProfissional)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.SuFrameQualificacaoProfissional)
        Me.HelpContextID = 939000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(174, 214)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSIOPEManutencaoCadastral"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral"
        Me.fraDadosFuncionario.ResumeLayout(False)
        Me.fraLocal.ResumeLayout(False)
        CType(Me.mskLocalExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraClassificacaoProfissional.ResumeLayout(False)
        CType(Me.mskClassificaoProfissional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrameQualificacaoProfissional.ResumeLayout(False)
        Me.SuFrameQualificacaoProfissional.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraDadosFuncionario As SUControls.SUFrame
    Public WithEvents lblRescisao As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents lblDtAdmissao As SUControls.SULabel
    Public WithEvents lblDtRescisao As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblCargo_001 As SUControls.SULabel
    Public WithEvents lblDsCargo As SUControls.SULabel
    Public WithEvents fraLocal As SUControls.SUFrame
    Public WithEvents mskLocalExercicio As SUControls.SUMask
    Public WithEvents lblConformeLocal As SUControls.SULabel
    Public WithEvents lblLocalDeExercicio As SUControls.SULabel
    Public WithEvents fraClassificacaoProfissional As SUControls.SUFrame
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents mskClassificaoProfissional As SUControls.SUMask
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents lblSituacaocfeCargo As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblConformeCargo As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboSegmentacao As SUControls.SUComboBox
    Public WithEvents lblSegmentacao As SUControls.SULabel
    Public WithEvents lblQualificacao As SUControls.SULabel
    Friend WithEvents SuButomOKQualProf As SUControls.SUCommandButton
    Friend WithEvents SuFrameQualificacaoProfissional As SUControls.SUFrame
    Friend WithEvents SuCheckListaQualificacaoProfissionalArt61 As SUControls.SUCheckedListBox
    Friend WithEvents SuFechaListaQualifCadastral As SUControls.SUCommandButton
    Friend WithEvents SuCheckListaQualificacaoProfissionalArt1 As SUControls.SUCheckedListBox
    Friend WithEvents lblArtigo61 As System.Windows.Forms.Label
    Friend WithEvents lblArtigo1 As System.Windows.Forms.Label
End Class
