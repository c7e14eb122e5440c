<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoFolha
#Region "Windows Form Designer generated code "
    Inherits frmBase
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents chkConsideraFeriasAdtoSal As SUControls.SUCheckBox
    Public WithEvents mskNrDiasAdtoSal As SUControls.SUMask
    Public WithEvents chkinImprimeCChDemitidos As SUControls.SUCheckBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents msknrMesFimContSind As SUControls.SUMask
    Public WithEvents msknrMesInicioContSind As SUControls.SUMask
    Public WithEvents msknrMesesContSindAdmis As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkConsideraFeriasAdtoSal = New SUControls.SUCheckBox
        Me.mskNrDiasAdtoSal = New SUControls.SUMask
        Me.chkinImprimeCChDemitidos = New SUControls.SUCheckBox
        Me.Frame1 = New SUControls.SUFrame
        Me.msknrMesFimContSind = New SUControls.SUMask
        Me.msknrMesInicioContSind = New SUControls.SUMask
        Me.msknrMesesContSindAdmis = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label3 = New SUControls.SULabel
        Me.lblcdOrgaoReduzido = New SUControls.SULabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuMask1 = New SUControls.SUMask
        Me.CmbAdiantamento = New SUControls.SUComboBox
        Me.chkEscalaHorario = New SUControls.SUCheckBox
        CType(Me.mskNrDiasAdtoSal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.msknrMesFimContSind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMesInicioContSind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMesesContSindAdmis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SuMask1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkConsideraFeriasAdtoSal
        '
        Me.chkConsideraFeriasAdtoSal.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraFeriasAdtoSal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConsideraFeriasAdtoSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraFeriasAdtoSal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraFeriasAdtoSal.Location = New System.Drawing.Point(61, 156)
        Me.chkConsideraFeriasAdtoSal.Name = "chkConsideraFeriasAdtoSal"
        Me.chkConsideraFeriasAdtoSal.Size = New System.Drawing.Size(250, 18)
        Me.chkConsideraFeriasAdtoSal.TabIndex = 4
        Me.chkConsideraFeriasAdtoSal.Text = "Considera férias no adiantamento de &salário:"
        Me.chkConsideraFeriasAdtoSal.UseVisualStyleBackColor = False
        '
        'mskNrDiasAdtoSal
        '
        Me.mskNrDiasAdtoSal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasAdtoSal.Caption = "Número de dias trabalhados para adiantamento:"
        Me.mskNrDiasAdtoSal.ConsiderNullAsZero = False
        Me.mskNrDiasAdtoSal.DataType = SUControls.SUMaskDataType.HoraAlfaNumerica
        Me.mskNrDiasAdtoSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasAdtoSal.KeyPreview = True
        Me.mskNrDiasAdtoSal.Location = New System.Drawing.Point(50, 207)
        Me.mskNrDiasAdtoSal.Mask = "#0"
        Me.mskNrDiasAdtoSal.Name = "mskNrDiasAdtoSal"
        Me.mskNrDiasAdtoSal.Scrollbars = SUControls.SUMaskScrollbars.NoScrollBars
        Me.mskNrDiasAdtoSal.Size = New System.Drawing.Size(261, 20)
        Me.mskNrDiasAdtoSal.TabIndex = 5
        '
        'chkinImprimeCChDemitidos
        '
        Me.chkinImprimeCChDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkinImprimeCChDemitidos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinImprimeCChDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinImprimeCChDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinImprimeCChDemitidos.Location = New System.Drawing.Point(18, 136)
        Me.chkinImprimeCChDemitidos.Name = "chkinImprimeCChDemitidos"
        Me.chkinImprimeCChDemitidos.Size = New System.Drawing.Size(293, 18)
        Me.chkinImprimeCChDemitidos.TabIndex = 3
        Me.chkinImprimeCChDemitidos.Text = "Imprime contracheque para demitidos com líquido &zero:"
        Me.chkinImprimeCChDemitidos.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.msknrMesFimContSind)
        Me.Frame1.Controls.Add(Me.msknrMesInicioContSind)
        Me.Frame1.Controls.Add(Me.msknrMesesContSindAdmis)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 39)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(517, 95)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Contribuição Sindical"
        '
        'msknrMesFimContSind
        '
        Me.msknrMesFimContSind.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrMesFimContSind.Caption = "Mês de fim para contribuição:"
        Me.msknrMesFimContSind.ConsiderNullAsZero = False
        Me.msknrMesFimContSind.DataType = SUControls.SUMaskDataType.HoraAlfaNumerica
        Me.msknrMesFimContSind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesFimContSind.KeyPreview = True
        Me.msknrMesFimContSind.Location = New System.Drawing.Point(132, 64)
        Me.msknrMesFimContSind.Mask = "#0"
        Me.msknrMesFimContSind.Name = "msknrMesFimContSind"
        Me.msknrMesFimContSind.Scrollbars = SUControls.SUMaskScrollbars.NoScrollBars
        Me.msknrMesFimContSind.Size = New System.Drawing.Size(171, 20)
        Me.msknrMesFimContSind.TabIndex = 2
        '
        'msknrMesInicioContSind
        '
        Me.msknrMesInicioContSind.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrMesInicioContSind.Caption = "Mês de início para contribuição:"
        Me.msknrMesInicioContSind.ConsiderNullAsZero = False
        Me.msknrMesInicioContSind.DataType = SUControls.SUMaskDataType.HoraAlfaNumerica
        Me.msknrMesInicioContSind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesInicioContSind.KeyPreview = True
        Me.msknrMesInicioContSind.Location = New System.Drawing.Point(120, 38)
        Me.msknrMesInicioContSind.Mask = "#0"
        Me.msknrMesInicioContSind.Name = "msknrMesInicioContSind"
        Me.msknrMesInicioContSind.Scrollbars = SUControls.SUMaskScrollbars.NoScrollBars
        Me.msknrMesInicioContSind.Size = New System.Drawing.Size(183, 20)
        Me.msknrMesInicioContSind.TabIndex = 1
        '
        'msknrMesesContSindAdmis
        '
        Me.msknrMesesContSindAdmis.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrMesesContSindAdmis.Caption = "Número de meses após admissão:"
        Me.msknrMesesContSindAdmis.ConsiderNullAsZero = False
        Me.msknrMesesContSindAdmis.DataType = SUControls.SUMaskDataType.HoraAlfaNumerica
        Me.msknrMesesContSindAdmis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesesContSindAdmis.KeyPreview = True
        Me.msknrMesesContSindAdmis.Location = New System.Drawing.Point(108, 12)
        Me.msknrMesesContSindAdmis.Mask = "#0"
        Me.msknrMesesContSindAdmis.Name = "msknrMesesContSindAdmis"
        Me.msknrMesesContSindAdmis.Scrollbars = SUControls.SUMaskScrollbars.NoScrollBars
        Me.msknrMesesContSindAdmis.Size = New System.Drawing.Size(195, 20)
        Me.msknrMesesContSindAdmis.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(531, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 8
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(79, 183)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Receber adiantamento:"
        '
        'SuMask1
        '
        Me.SuMask1.Alignment = SUControls.SUMaskAlignment.Left
        Me.SuMask1.Caption = "Número de dias trabalhados para adiantamento:"
        Me.SuMask1.ConsiderNullAsZero = False
        Me.SuMask1.DataType = SUControls.SUMaskDataType.HoraAlfaNumerica
        Me.SuMask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuMask1.KeyPreview = True
        Me.SuMask1.Location = New System.Drawing.Point(615, 156)
        Me.SuMask1.Mask = "#0"
        Me.SuMask1.Name = "SuMask1"
        Me.SuMask1.Scrollbars = SUControls.SUMaskScrollbars.NoScrollBars
        Me.SuMask1.Size = New System.Drawing.Size(261, 20)
        Me.SuMask1.TabIndex = 5
        '
        'CmbAdiantamento
        '
        Me.CmbAdiantamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAdiantamento.FormattingEnabled = True
        Me.CmbAdiantamento.Location = New System.Drawing.Point(203, 180)
        Me.CmbAdiantamento.Name = "CmbAdiantamento"
        Me.CmbAdiantamento.Size = New System.Drawing.Size(108, 21)
        Me.CmbAdiantamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CmbAdiantamento.TabIndex = 12
        '
        'chkEscalaHorario
        '
        Me.chkEscalaHorario.BackColor = System.Drawing.SystemColors.Control
        Me.chkEscalaHorario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEscalaHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEscalaHorario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEscalaHorario.Location = New System.Drawing.Point(61, 238)
        Me.chkEscalaHorario.Name = "chkEscalaHorario"
        Me.chkEscalaHorario.Size = New System.Drawing.Size(250, 18)
        Me.chkEscalaHorario.TabIndex = 13
        Me.chkEscalaHorario.Text = "Conforme a escala de horário"
        Me.chkEscalaHorario.UseVisualStyleBackColor = False
        '
        'frmInstalacaoFolha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(531, 268)
        Me.Controls.Add(Me.chkEscalaHorario)
        Me.Controls.Add(Me.CmbAdiantamento)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkConsideraFeriasAdtoSal)
        Me.Controls.Add(Me.SuMask1)
        Me.Controls.Add(Me.mskNrDiasAdtoSal)
        Me.Controls.Add(Me.chkinImprimeCChDemitidos)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 99930
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(158, 406)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoFolha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Contribuição Sindical e Folha"
        CType(Me.mskNrDiasAdtoSal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.msknrMesFimContSind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMesInicioContSind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMesesContSindAdmis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SuMask1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents SuMask1 As SUControls.SUMask
    Friend WithEvents CmbAdiantamento As SUControls.SUComboBox
    Public WithEvents chkEscalaHorario As SUControls.SUCheckBox
#End Region
End Class
