<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIX_277_Gera
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrLANVILIX_277_Gera)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
	End Sub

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

    Private components As System.ComponentModel.IContainer

	'NOTA: o procedimento a seguir é exigido pelo Gerenciador de Formulários do Windows
	'Ele pode ser modificado usando o Gerenciador de Formulários do Windows.  
	'Não o modifique usando o editor de códigos.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANVILIX_277_Gera))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboDemonstrativo = New SUControls.SUComboBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblPoder = New SUControls.SULabel()
        Me.mskNotaExplicativa = New SUControls.SUMask()
        Me.mskResolucaoNroNormaLegal = New SUControls.SUMask()
        Me.mskResolucaoAno = New SUControls.SUMask()
        Me.cboResolucaoMes = New SUControls.SUComboBox()
        Me.lblResolucaoMes = New SUControls.SULabel()
        Me.optPDF = New SUControls.SUOptionButton()
        Me.optExcel = New SUControls.SUOptionButton()
        Me.lblExtensao = New SUControls.SULabel()
        Me.lblDeAteSeleciona = New SUControls.SULabel()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNotaExplicativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskResolucaoNroNormaLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskResolucaoAno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboDemonstrativo
        '
        Me.cboDemonstrativo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDemonstrativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDemonstrativo.Location = New System.Drawing.Point(136, 44)
        Me.cboDemonstrativo.Name = "cboDemonstrativo"
        Me.cboDemonstrativo.Size = New System.Drawing.Size(385, 21)
        Me.cboDemonstrativo.Style = VBLibrary.VBRUN.ComboBoxConstants.cboDropList
        Me.cboDemonstrativo.TabIndex = 0
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Exercício:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.UsLegacyDate
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(80, 68)
        Me.mskdtCompetencia.Mask = "YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtCompetencia.Size = New System.Drawing.Size(96, 20)
        Me.mskdtCompetencia.TabIndex = 1
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.sbButton
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(547, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblPoder
        '
        Me.lblPoder.AutoSize = True
        Me.lblPoder.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoder.Location = New System.Drawing.Point(56, 48)
        Me.lblPoder.Name = "lblPoder"
        Me.lblPoder.Size = New System.Drawing.Size(78, 13)
        Me.lblPoder.TabIndex = 11
        Me.lblPoder.Text = "Demonstrativo:"
        Me.lblPoder.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskNotaExplicativa
        '
        Me.mskNotaExplicativa.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNotaExplicativa.Caption = "Nota Explicativa:"
        Me.mskNotaExplicativa.ConsiderNullAsZero = False
        Me.mskNotaExplicativa.DataType = SUControls.SUMaskDataType.None
        Me.mskNotaExplicativa.DescriptionLength = 30
        Me.mskNotaExplicativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNotaExplicativa.HelpButton = True
        Me.mskNotaExplicativa.KeyPreview = True
        Me.mskNotaExplicativa.Location = New System.Drawing.Point(48, 114)
        Me.mskNotaExplicativa.Mask = "##"
        Me.mskNotaExplicativa.Name = "mskNotaExplicativa"
        Me.mskNotaExplicativa.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNotaExplicativa.Size = New System.Drawing.Size(473, 20)
        Me.mskNotaExplicativa.TabIndex = 5
        '
        'mskResolucaoNroNormaLegal
        '
        Me.mskResolucaoNroNormaLegal.Caption = "Resolução nº:"
        Me.mskResolucaoNroNormaLegal.ConsiderNullAsZero = False
        Me.mskResolucaoNroNormaLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResolucaoNroNormaLegal.KeyPreview = True
        Me.mskResolucaoNroNormaLegal.Location = New System.Drawing.Point(60, 91)
        Me.mskResolucaoNroNormaLegal.MaxLength = 15
        Me.mskResolucaoNroNormaLegal.Name = "mskResolucaoNroNormaLegal"
        Me.mskResolucaoNroNormaLegal.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskResolucaoNroNormaLegal.Size = New System.Drawing.Size(145, 20)
        Me.mskResolucaoNroNormaLegal.TabIndex = 2
        Me.mskResolucaoNroNormaLegal.Version = SUControls.SUMaskButton.sbNone
        '
        'mskResolucaoAno
        '
        Me.mskResolucaoAno.Caption = "de:"
        Me.mskResolucaoAno.ConsiderNullAsZero = False
        Me.mskResolucaoAno.DataType = SUControls.SUMaskDataType.UsLegacyDate
        Me.mskResolucaoAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResolucaoAno.KeyPreview = True
        Me.mskResolucaoAno.Location = New System.Drawing.Point(361, 91)
        Me.mskResolucaoAno.Mask = "YYYY"
        Me.mskResolucaoAno.Name = "mskResolucaoAno"
        Me.mskResolucaoAno.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskResolucaoAno.Size = New System.Drawing.Size(65, 20)
        Me.mskResolucaoAno.TabIndex = 4
        Me.mskResolucaoAno.Version = SUControls.SUMaskButton.sbButton
        '
        'cboResolucaoMes
        '
        Me.cboResolucaoMes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResolucaoMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboResolucaoMes.Location = New System.Drawing.Point(234, 90)
        Me.cboResolucaoMes.Name = "cboResolucaoMes"
        Me.cboResolucaoMes.Size = New System.Drawing.Size(124, 21)
        Me.cboResolucaoMes.Style = VBLibrary.VBRUN.ComboBoxConstants.cboDropList
        Me.cboResolucaoMes.TabIndex = 3
        '
        'lblResolucaoMes
        '
        Me.lblResolucaoMes.AutoSize = True
        Me.lblResolucaoMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblResolucaoMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResolucaoMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblResolucaoMes.Location = New System.Drawing.Point(210, 95)
        Me.lblResolucaoMes.Name = "lblResolucaoMes"
        Me.lblResolucaoMes.Size = New System.Drawing.Size(22, 13)
        Me.lblResolucaoMes.TabIndex = 18
        Me.lblResolucaoMes.Text = "de:"
        Me.lblResolucaoMes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'optPDF
        '
        Me.optPDF.BackColor = System.Drawing.SystemColors.Control
        Me.optPDF.Checked = True
        Me.optPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPDF.Location = New System.Drawing.Point(138, 138)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Size = New System.Drawing.Size(67, 18)
        Me.optPDF.TabIndex = 19
        Me.optPDF.TabStop = True
        Me.optPDF.Text = "PDF"
        Me.optPDF.UseVisualStyleBackColor = False
        '
        'optExcel
        '
        Me.optExcel.BackColor = System.Drawing.SystemColors.Control
        Me.optExcel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExcel.Location = New System.Drawing.Point(189, 137)
        Me.optExcel.Name = "optExcel"
        Me.optExcel.Size = New System.Drawing.Size(91, 19)
        Me.optExcel.TabIndex = 20
        Me.optExcel.TabStop = True
        Me.optExcel.Text = "Excel"
        Me.optExcel.UseVisualStyleBackColor = False
        '
        'lblExtensao
        '
        Me.lblExtensao.AutoSize = True
        Me.lblExtensao.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExtensao.Location = New System.Drawing.Point(18, 141)
        Me.lblExtensao.Name = "lblExtensao"
        Me.lblExtensao.Size = New System.Drawing.Size(117, 13)
        Me.lblExtensao.TabIndex = 21
        Me.lblExtensao.Text = "Extensão dos arquivos:"
        Me.lblExtensao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDeAteSeleciona
        '
        Me.lblDeAteSeleciona.AutoSize = True
        Me.lblDeAteSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeAteSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeAteSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeAteSeleciona.Location = New System.Drawing.Point(179, 71)
        Me.lblDeAteSeleciona.Name = "lblDeAteSeleciona"
        Me.lblDeAteSeleciona.Size = New System.Drawing.Size(159, 13)
        Me.lblDeAteSeleciona.TabIndex = 19
        Me.lblDeAteSeleciona.Text = "de 00/00/0000 até 00/00/0000"
        Me.lblDeAteSeleciona.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLANVILIX_277_Gera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(547, 162)
        Me.Controls.Add(Me.optExcel)
        Me.Controls.Add(Me.lblExtensao)
        Me.Controls.Add(Me.optPDF)
        Me.Controls.Add(Me.lblDeAteSeleciona)
        Me.Controls.Add(Me.cboResolucaoMes)
        Me.Controls.Add(Me.lblResolucaoMes)
        Me.Controls.Add(Me.mskResolucaoAno)
        Me.Controls.Add(Me.mskResolucaoNroNormaLegal)
        Me.Controls.Add(Me.mskNotaExplicativa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboDemonstrativo)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.lblPoder)
        Me.HelpContextID = 959000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(314, 128)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIX_277_Gera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivos Deliberação-277"
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNotaExplicativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskResolucaoNroNormaLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskResolucaoAno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboDemonstrativo As SUControls.SUComboBox
	Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents lblPoder As SUControls.SULabel
    Public WithEvents mskNotaExplicativa As SUControls.SUMask
    Public WithEvents mskResolucaoNroNormaLegal As SUControls.SUMask
    Public WithEvents mskResolucaoAno As SUControls.SUMask
    Public WithEvents cboResolucaoMes As SUControls.SUComboBox
    Public WithEvents lblResolucaoMes As SUControls.SULabel
    Public WithEvents optPDF As SUControls.SUOptionButton
    Public WithEvents optExcel As SUControls.SUOptionButton
    Public WithEvents lblExtensao As SUControls.SULabel
    Public WithEvents lblDeAteSeleciona As SUControls.SULabel
End Class
