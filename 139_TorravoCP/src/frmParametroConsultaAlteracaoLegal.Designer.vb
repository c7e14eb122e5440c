<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroConsultaAlteracaoLegal
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
    Public lblGeral As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents cboidStatusPPA As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents lblSituacaoAlteracao As SUControls.SULabel
    Public WithEvents fraNumeroFundamento As SUControls.SUFrame
    Public WithEvents mskdtPublicacaoNumeroFundamento As SUControls.SUMask
    Public WithEvents cboIdNumeroFundamento As SUControls.SUComboBox
    Public WithEvents lblidNumeroFundamento As SUControls.SULabel
    Public WithEvents mskNumeroFundamento As SUControls.SUMask
    Public WithEvents mskdtCriacaoNumeroFundamento As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaNumeroFundamento As SUControls.SUMask
    Public WithEvents mskCdEmentaNumeroFundamento As SUControls.SUMask
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboidStatusPPA = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtAlteracao = New SUControls.SUMask()
        Me.lblSituacaoAlteracao = New SUControls.SULabel()
        Me.fraNumeroFundamento = New SUControls.SUFrame()
        Me.mskdtPublicacaoNumeroFundamento = New SUControls.SUMask()
        Me.cboIdNumeroFundamento = New SUControls.SUComboBox()
        Me.lblidNumeroFundamento = New SUControls.SULabel()
        Me.mskNumeroFundamento = New SUControls.SUMask()
        Me.mskdtCriacaoNumeroFundamento = New SUControls.SUMask()
        Me.mskdtInicioVigenciaNumeroFundamento = New SUControls.SUMask()
        Me.mskCdEmentaNumeroFundamento = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNumeroFundamento.SuspendLayout()
        CType(Me.mskdtPublicacaoNumeroFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoNumeroFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaNumeroFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmentaNumeroFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboidStatusPPA
        '
        Me.cboidStatusPPA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboidStatusPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboidStatusPPA.ItemDataValues = "Aprovado\r0\rAprovado\ com\ Emendas\r1\rEm\ Elaboração\r2\rEm\ Tramitação\r3\rRejeita" & _
    "do\r4"
        Me.cboidStatusPPA.Location = New System.Drawing.Point(207, 163)
        Me.cboidStatusPPA.Name = "cboidStatusPPA"
        Me.cboidStatusPPA.Size = New System.Drawing.Size(149, 21)
        Me.cboidStatusPPA.Sorted = True
        Me.cboidStatusPPA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboidStatusPPA.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Consulta"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(665, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentCenter
        Me.mskdtAlteracao.Caption = "Data da Alteração Legal:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.ConsiderNumberAsString = True
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.suMaskDataTypeDate
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpButton = True
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(79, 45)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollboth
        Me.mskdtAlteracao.Size = New System.Drawing.Size(227, 20)
        Me.mskdtAlteracao.TabIndex = 0
        Me.mskdtAlteracao.Version = SUControls.SUMaskButton.suMaskButtonTypeCalendar
        '
        'lblSituacaoAlteracao
        '
        Me.lblSituacaoAlteracao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacaoAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacaoAlteracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacaoAlteracao.Location = New System.Drawing.Point(63, 167)
        Me.lblSituacaoAlteracao.Name = "lblSituacaoAlteracao"
        Me.lblSituacaoAlteracao.Size = New System.Drawing.Size(144, 17)
        Me.lblSituacaoAlteracao.TabIndex = 3
        Me.lblSituacaoAlteracao.Text = "Situação da Alteração Legal:"
        Me.lblSituacaoAlteracao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraNumeroFundamento
        '
        Me.fraNumeroFundamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraNumeroFundamento.Controls.Add(Me.mskdtPublicacaoNumeroFundamento)
        Me.fraNumeroFundamento.Controls.Add(Me.cboIdNumeroFundamento)
        Me.fraNumeroFundamento.Controls.Add(Me.lblidNumeroFundamento)
        Me.fraNumeroFundamento.Controls.Add(Me.mskNumeroFundamento)
        Me.fraNumeroFundamento.Controls.Add(Me.mskdtCriacaoNumeroFundamento)
        Me.fraNumeroFundamento.Controls.Add(Me.mskdtInicioVigenciaNumeroFundamento)
        Me.fraNumeroFundamento.Controls.Add(Me.mskCdEmentaNumeroFundamento)
        Me.fraNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNumeroFundamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNumeroFundamento.Location = New System.Drawing.Point(106, 68)
        Me.fraNumeroFundamento.Name = "fraNumeroFundamento"
        Me.fraNumeroFundamento.Size = New System.Drawing.Size(550, 92)
        Me.fraNumeroFundamento.TabIndex = 1
        Me.fraNumeroFundamento.TabStop = False
        Me.fraNumeroFundamento.Text = "Número do Fundamento Legal"
        '
        'mskdtPublicacaoNumeroFundamento
        '
        Me.mskdtPublicacaoNumeroFundamento.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoNumeroFundamento.ConsiderNullAsZero = False
        Me.mskdtPublicacaoNumeroFundamento.Enabled = False
        Me.mskdtPublicacaoNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoNumeroFundamento.KeyPreview = True
        Me.mskdtPublicacaoNumeroFundamento.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoNumeroFundamento.MaxLength = 32767
        Me.mskdtPublicacaoNumeroFundamento.Name = "mskdtPublicacaoNumeroFundamento"
        Me.mskdtPublicacaoNumeroFundamento.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoNumeroFundamento.TabIndex = 3
        '
        'cboIdNumeroFundamento
        '
        Me.cboIdNumeroFundamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdNumeroFundamento.Enabled = False
        Me.cboIdNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdNumeroFundamento.Location = New System.Drawing.Point(101, 42)
        Me.cboIdNumeroFundamento.Name = "cboIdNumeroFundamento"
        Me.cboIdNumeroFundamento.Size = New System.Drawing.Size(145, 21)
        Me.cboIdNumeroFundamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdNumeroFundamento.TabIndex = 2
        '
        'lblidNumeroFundamento
        '
        Me.lblidNumeroFundamento.AutoSize = True
        Me.lblidNumeroFundamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblidNumeroFundamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblidNumeroFundamento.Enabled = False
        Me.lblidNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidNumeroFundamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidNumeroFundamento.Location = New System.Drawing.Point(68, 44)
        Me.lblidNumeroFundamento.Name = "lblidNumeroFundamento"
        Me.lblidNumeroFundamento.Size = New System.Drawing.Size(31, 13)
        Me.lblidNumeroFundamento.TabIndex = 1
        Me.lblidNumeroFundamento.Text = "Tipo:"
        Me.lblidNumeroFundamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskNumeroFundamento
        '
        Me.mskNumeroFundamento.Caption = "Número:"
        Me.mskNumeroFundamento.ConsiderNullAsZero = False
        Me.mskNumeroFundamento.DescriptionLength = 25
        Me.mskNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroFundamento.HelpButton = True
        Me.mskNumeroFundamento.KeyPreview = True
        Me.mskNumeroFundamento.Location = New System.Drawing.Point(53, 19)
        Me.mskNumeroFundamento.MaxLength = 10
        Me.mskNumeroFundamento.Name = "mskNumeroFundamento"
        Me.mskNumeroFundamento.Size = New System.Drawing.Size(495, 20)
        Me.mskNumeroFundamento.TabIndex = 0
        '
        'mskdtCriacaoNumeroFundamento
        '
        Me.mskdtCriacaoNumeroFundamento.Caption = "Data de Criação:"
        Me.mskdtCriacaoNumeroFundamento.ConsiderNullAsZero = False
        Me.mskdtCriacaoNumeroFundamento.Enabled = False
        Me.mskdtCriacaoNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoNumeroFundamento.KeyPreview = True
        Me.mskdtCriacaoNumeroFundamento.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoNumeroFundamento.MaxLength = 32767
        Me.mskdtCriacaoNumeroFundamento.Name = "mskdtCriacaoNumeroFundamento"
        Me.mskdtCriacaoNumeroFundamento.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoNumeroFundamento.TabIndex = 5
        '
        'mskdtInicioVigenciaNumeroFundamento
        '
        Me.mskdtInicioVigenciaNumeroFundamento.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaNumeroFundamento.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaNumeroFundamento.Enabled = False
        Me.mskdtInicioVigenciaNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaNumeroFundamento.KeyPreview = True
        Me.mskdtInicioVigenciaNumeroFundamento.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaNumeroFundamento.MaxLength = 10
        Me.mskdtInicioVigenciaNumeroFundamento.Name = "mskdtInicioVigenciaNumeroFundamento"
        Me.mskdtInicioVigenciaNumeroFundamento.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaNumeroFundamento.TabIndex = 6
        '
        'mskCdEmentaNumeroFundamento
        '
        Me.mskCdEmentaNumeroFundamento.Caption = "Código da Ementa:"
        Me.mskCdEmentaNumeroFundamento.ConsiderNullAsZero = False
        Me.mskCdEmentaNumeroFundamento.DataType = SUControls.SUMaskDataType.suMaskDataTypeInteger
        Me.mskCdEmentaNumeroFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmentaNumeroFundamento.HelpButton = True
        Me.mskCdEmentaNumeroFundamento.KeyPreview = True
        Me.mskCdEmentaNumeroFundamento.Location = New System.Drawing.Point(272, 42)
        Me.mskCdEmentaNumeroFundamento.Mask = "##"
        Me.mskCdEmentaNumeroFundamento.Name = "mskCdEmentaNumeroFundamento"
        Me.mskCdEmentaNumeroFundamento.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollboth
        Me.mskCdEmentaNumeroFundamento.Size = New System.Drawing.Size(272, 20)
        Me.mskCdEmentaNumeroFundamento.TabIndex = 7
        Me.mskCdEmentaNumeroFundamento.Visible = False
        '
        'frmParametroConsultaAlteracaoLegal
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(665, 190)
        Me.Controls.Add(Me.fraNumeroFundamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboidStatusPPA)
        Me.Controls.Add(Me.mskdtAlteracao)
        Me.Controls.Add(Me.lblSituacaoAlteracao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(402, 294)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametroConsultaAlteracaoLegal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa das Alterações Legais"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNumeroFundamento.ResumeLayout(False)
        Me.fraNumeroFundamento.PerformLayout()
        CType(Me.mskdtPublicacaoNumeroFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoNumeroFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaNumeroFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmentaNumeroFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
