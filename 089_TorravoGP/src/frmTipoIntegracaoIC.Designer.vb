<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoIntegracaoIC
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoIntegracaoIC))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkFeriasAnaliticas = New SUControls.SUCheckBox()
        Me.chkAjustarLiquidoLocalDespesaInformada = New SUControls.SUCheckBox()
        Me.cboLocContabil = New SUControls.SUComboBox()
        Me.mskNrAnoExercicio = New SUControls.SUMask()
        Me.cboidIntegracao = New SUControls.SUComboBox()
        Me.txtdsCaminho = New SUControls.SUMask()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipo = New SUControls.SUMask()
        Me.mskNrNivel = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.txtIndicadoFuncional = New SUControls.SUMask()
        Me.lblReferencia = New SUControls.SULabel()
        Me.lbLocContabil = New SUControls.SULabel()
        Me.lblFormaIntegração = New SUControls.SULabel()
        CType(Me.mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIndicadoFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkFeriasAnaliticas
        '
        Me.chkFeriasAnaliticas.BackColor = System.Drawing.SystemColors.Control
        Me.chkFeriasAnaliticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFeriasAnaliticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFeriasAnaliticas.Location = New System.Drawing.Point(278, 276)
        Me.chkFeriasAnaliticas.Name = "chkFeriasAnaliticas"
        Me.chkFeriasAnaliticas.Size = New System.Drawing.Size(511, 18)
        Me.chkFeriasAnaliticas.TabIndex = 13
        Me.chkFeriasAnaliticas.Text = "Integra Férias Analíticas"
        Me.chkFeriasAnaliticas.UseVisualStyleBackColor = False
        '
        'chkAjustarLiquidoLocalDespesaInformada
        '
        Me.chkAjustarLiquidoLocalDespesaInformada.BackColor = System.Drawing.SystemColors.Control
        Me.chkAjustarLiquidoLocalDespesaInformada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAjustarLiquidoLocalDespesaInformada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAjustarLiquidoLocalDespesaInformada.Location = New System.Drawing.Point(278, 256)
        Me.chkAjustarLiquidoLocalDespesaInformada.Name = "chkAjustarLiquidoLocalDespesaInformada"
        Me.chkAjustarLiquidoLocalDespesaInformada.Size = New System.Drawing.Size(511, 18)
        Me.chkAjustarLiquidoLocalDespesaInformada.TabIndex = 12
        Me.chkAjustarLiquidoLocalDespesaInformada.Text = "Ajustar os Líquidos pelo Local Contábil da Despesa Informada"
        Me.chkAjustarLiquidoLocalDespesaInformada.UseVisualStyleBackColor = False
        '
        'cboLocContabil
        '
        Me.cboLocContabil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLocContabil.Location = New System.Drawing.Point(278, 91)
        Me.cboLocContabil.Name = "cboLocContabil"
        Me.cboLocContabil.Size = New System.Drawing.Size(133, 21)
        Me.cboLocContabil.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboLocContabil.TabIndex = 2
        '
        'mskNrAnoExercicio
        '
        Me.mskNrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.mskNrAnoExercicio.ConsiderNullAsZero = False
        Me.mskNrAnoExercicio.DataType = SUControls.SUMaskDataType.tipoTextoFormatado
        Me.mskNrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAnoExercicio.HelpButton = True
        Me.mskNrAnoExercicio.KeyPreview = True
        Me.mskNrAnoExercicio.Location = New System.Drawing.Point(150, 42)
        Me.mskNrAnoExercicio.Mask = "MM/YYYY"
        Me.mskNrAnoExercicio.Name = "mskNrAnoExercicio"
        Me.mskNrAnoExercicio.Size = New System.Drawing.Size(205, 20)
        Me.mskNrAnoExercicio.TabIndex = 0
        Me.mskNrAnoExercicio.Version = SUControls.SUMaskButton.PadraoVersao7
        '
        'cboidIntegracao
        '
        Me.cboidIntegracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboidIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboidIntegracao.Location = New System.Drawing.Point(278, 198)
        Me.cboidIntegracao.Name = "cboidIntegracao"
        Me.cboidIntegracao.Size = New System.Drawing.Size(147, 21)
        Me.cboidIntegracao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboidIntegracao.TabIndex = 6
        '
        'txtdsCaminho
        '
        Me.txtdsCaminho.Caption = "Caminho do Banco de Dados do CP:"
        Me.txtdsCaminho.ConsiderNullAsZero = False
        Me.txtdsCaminho.Enabled = False
        Me.txtdsCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaminho.KeyPreview = True
        Me.txtdsCaminho.Location = New System.Drawing.Point(93, 227)
        Me.txtdsCaminho.MaxLength = 200
        Me.txtdsCaminho.Name = "txtdsCaminho"
        Me.txtdsCaminho.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.txtdsCaminho.Size = New System.Drawing.Size(522, 20)
        Me.txtdsCaminho.TabIndex = 7
        Me.txtdsCaminho.TabStop = False
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskcdOrganograma.Caption = "Organograma Contábil:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.tipoNumerico
        Me.mskcdOrganograma.DescriptionLength = 25
        Me.mskcdOrganograma.Enabled = False
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(162, 146)
        Me.mskcdOrganograma.Mask = "##"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskcdOrganograma.Size = New System.Drawing.Size(443, 20)
        Me.mskcdOrganograma.TabIndex = 4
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
        SuButtonBarButton3.AccessKey = "O"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Copia"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(796, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'txtdsTipo
        '
        Me.txtdsTipo.Caption = "Descrição:"
        Me.txtdsTipo.ConsiderNullAsZero = False
        Me.txtdsTipo.Enabled = False
        Me.txtdsTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipo.KeyPreview = True
        Me.txtdsTipo.Location = New System.Drawing.Point(218, 64)
        Me.txtdsTipo.MaxLength = 50
        Me.txtdsTipo.Name = "txtdsTipo"
        Me.txtdsTipo.Size = New System.Drawing.Size(371, 20)
        Me.txtdsTipo.TabIndex = 1
        Me.txtdsTipo.TabStop = False
        '
        'mskNrNivel
        '
        Me.mskNrNivel.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.mskNrNivel.Caption = "Nível de Lotação para o Demonstrativo da Integração:"
        Me.mskNrNivel.ConsiderNullAsZero = False
        Me.mskNrNivel.DataType = SUControls.SUMaskDataType.tipoNumerico
        Me.mskNrNivel.DescriptionLength = 25
        Me.mskNrNivel.Enabled = False
        Me.mskNrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrNivel.KeyPreview = True
        Me.mskNrNivel.Location = New System.Drawing.Point(10, 173)
        Me.mskNrNivel.Mask = "###"
        Me.mskNrNivel.Name = "mskNrNivel"
        Me.mskNrNivel.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskNrNivel.Size = New System.Drawing.Size(580, 20)
        Me.mskNrNivel.TabIndex = 5
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'txtIndicadoFuncional
        '
        Me.txtIndicadoFuncional.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
        Me.txtIndicadoFuncional.Caption = "Código do Indicador Funcional:"
        Me.txtIndicadoFuncional.ConsiderNullAsZero = False
        Me.txtIndicadoFuncional.DataType = SUControls.SUMaskDataType.tipoNumerico
        Me.txtIndicadoFuncional.DescriptionLength = 25
        Me.txtIndicadoFuncional.Enabled = False
        Me.txtIndicadoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndicadoFuncional.HelpButton = True
        Me.txtIndicadoFuncional.KeyPreview = True
        Me.txtIndicadoFuncional.Location = New System.Drawing.Point(122, 119)
        Me.txtIndicadoFuncional.Mask = "####"
        Me.txtIndicadoFuncional.Name = "txtIndicadoFuncional"
        Me.txtIndicadoFuncional.Size = New System.Drawing.Size(500, 20)
        Me.txtIndicadoFuncional.TabIndex = 3
        '
        'lblReferencia
        '
        Me.lblReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblReferencia.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReferencia.Location = New System.Drawing.Point(8, 300)
        Me.lblReferencia.Name = "lblReferencia"
        Me.lblReferencia.Size = New System.Drawing.Size(716, 21)
        Me.lblReferencia.TabIndex = 11
        Me.lblReferencia.Text = "Label1"
        Me.lblReferencia.Visible = False
        '
        'lbLocContabil
        '
        Me.lbLocContabil.AutoSize = True
        Me.lbLocContabil.BackColor = System.Drawing.SystemColors.Control
        Me.lbLocContabil.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbLocContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLocContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbLocContabil.Location = New System.Drawing.Point(5, 95)
        Me.lbLocContabil.Name = "lbLocContabil"
        Me.lbLocContabil.Size = New System.Drawing.Size(269, 13)
        Me.lbLocContabil.TabIndex = 10
        Me.lbLocContabil.Text = "Referência para Categoria Econômica e Local Contábil:"
        '
        'lblFormaIntegração
        '
        Me.lblFormaIntegração.BackColor = System.Drawing.SystemColors.Control
        Me.lblFormaIntegração.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFormaIntegração.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormaIntegração.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormaIntegração.Location = New System.Drawing.Point(114, 202)
        Me.lblFormaIntegração.Name = "lblFormaIntegração"
        Me.lblFormaIntegração.Size = New System.Drawing.Size(163, 17)
        Me.lblFormaIntegração.TabIndex = 9
        Me.lblFormaIntegração.Text = "Forma de Integração:"
        Me.lblFormaIntegração.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoIntegracaoIC
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(796, 327)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkFeriasAnaliticas)
        Me.Controls.Add(Me.chkAjustarLiquidoLocalDespesaInformada)
        Me.Controls.Add(Me.cboLocContabil)
        Me.Controls.Add(Me.mskNrAnoExercicio)
        Me.Controls.Add(Me.cboidIntegracao)
        Me.Controls.Add(Me.txtdsCaminho)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.txtdsTipo)
        Me.Controls.Add(Me.mskNrNivel)
        Me.Controls.Add(Me.txtIndicadoFuncional)
        Me.Controls.Add(Me.lblReferencia)
        Me.Controls.Add(Me.lbLocContabil)
        Me.Controls.Add(Me.lblFormaIntegração)
        Me.HelpContextID = 368000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(47, 182)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoIntegracaoIC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Integração Contábil"
        CType(Me.mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIndicadoFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkFeriasAnaliticas As SUControls.SUCheckBox
    Public WithEvents chkAjustarLiquidoLocalDespesaInformada As SUControls.SUCheckBox
    Public WithEvents cboLocContabil As SUControls.SUComboBox
    Public WithEvents mskNrAnoExercicio As SUControls.SUMask
    Public WithEvents cboidIntegracao As SUControls.SUComboBox
    Public WithEvents txtdsCaminho As SUControls.SUMask
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipo As SUControls.SUMask
    Public WithEvents mskNrNivel As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents txtIndicadoFuncional As SUControls.SUMask
    Public WithEvents lblReferencia As SUControls.SULabel
    Public WithEvents lbLocContabil As SUControls.SULabel
    Public WithEvents lblFormaIntegração As SUControls.SULabel
End Class
