<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracaoRelatorio
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguracaoRelatorio))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.msknrMargemEsquerda = New SUControls.SUMask()
        Me.msknrMargemSuperior = New SUControls.SUMask()
        Me.txtcdParametro5 = New SUControls.SUMask()
        Me.txtcdParametro4 = New SUControls.SUMask()
        Me.txtcdParametro3 = New SUControls.SUMask()
        Me.txtcdParametro2 = New SUControls.SUMask()
        Me.txtcdParametro1 = New SUControls.SUMask()
        Me.ConfPrn = New SUControls.SUCommonDialog()
        Me.MskTamFonDados = New SUControls.SUMask()
        Me.cboImprimeRodape = New SUControls.SUComboBox()
        Me.txtdsFonte = New SUControls.SUMask()
        Me.mskcdParametro6 = New SUControls.SUMask()
        Me.fraComentario = New SUControls.SUFrame()
        Me.txtdsComentario3 = New SUControls.SUMask()
        Me.txtdsComentario2 = New SUControls.SUMask()
        Me.txtdsComentario1 = New SUControls.SUMask()
        Me.msknrSaltoLinhas = New SUControls.SUMask()
        Me.frmTitulos = New SUControls.SUFrame()
        Me.txtdsTitulo3 = New SUControls.SUMask()
        Me.txtdsTitulo2 = New SUControls.SUMask()
        Me.txtdsTitulo1 = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblImprimeRodape = New SUControls.SULabel()
        CType(Me.msknrMargemEsquerda, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMargemSuperior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdParametro5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdParametro4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdParametro3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdParametro2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdParametro1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskTamFonDados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFonte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdParametro6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraComentario.SuspendLayout()
        CType(Me.txtdsComentario3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComentario2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComentario1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSaltoLinhas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTitulos.SuspendLayout()
        CType(Me.txtdsTitulo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTitulo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTitulo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msknrMargemEsquerda
        '
        Me.msknrMargemEsquerda.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.msknrMargemEsquerda.Caption = "Margem Esquerda:"
        Me.msknrMargemEsquerda.ConsiderNullAsZero = False
        Me.msknrMargemEsquerda.ConsiderNumberAsString = True
        Me.msknrMargemEsquerda.DataType = SUControls.SUMaskDataType.Numerico
        Me.msknrMargemEsquerda.DescriptionLength = 5
        Me.msknrMargemEsquerda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMargemEsquerda.KeyPreview = True
        Me.msknrMargemEsquerda.Location = New System.Drawing.Point(224, 255)
        Me.msknrMargemEsquerda.Mask = "##"
        Me.msknrMargemEsquerda.Name = "msknrMargemEsquerda"
        Me.msknrMargemEsquerda.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrMargemEsquerda.Size = New System.Drawing.Size(186, 20)
        Me.msknrMargemEsquerda.TabIndex = 9
        '
        'msknrMargemSuperior
        '
        Me.msknrMargemSuperior.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.msknrMargemSuperior.Caption = "Margem Superior:"
        Me.msknrMargemSuperior.ConsiderNullAsZero = False
        Me.msknrMargemSuperior.ConsiderNumberAsString = True
        Me.msknrMargemSuperior.DataType = SUControls.SUMaskDataType.Numerico
        Me.msknrMargemSuperior.DescriptionLength = 5
        Me.msknrMargemSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMargemSuperior.KeyPreview = True
        Me.msknrMargemSuperior.Location = New System.Drawing.Point(20, 255)
        Me.msknrMargemSuperior.Mask = "##"
        Me.msknrMargemSuperior.Name = "msknrMargemSuperior"
        Me.msknrMargemSuperior.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrMargemSuperior.Size = New System.Drawing.Size(176, 20)
        Me.msknrMargemSuperior.TabIndex = 8
        '
        'txtcdParametro5
        '
        Me.txtcdParametro5.Caption = "lbldsParametro5:"
        Me.txtcdParametro5.ConsiderNullAsZero = False
        Me.txtcdParametro5.ConsiderNumberAsString = True
        Me.txtcdParametro5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParametro5.KeyPreview = True
        Me.txtcdParametro5.Location = New System.Drawing.Point(372, 299)
        Me.txtcdParametro5.MaxLength = 1
        Me.txtcdParametro5.Name = "txtcdParametro5"
        Me.txtcdParametro5.Size = New System.Drawing.Size(103, 20)
        Me.txtcdParametro5.TabIndex = 14
        '
        'txtcdParametro4
        '
        Me.txtcdParametro4.Caption = "lbldsParametro4:"
        Me.txtcdParametro4.ConsiderNullAsZero = False
        Me.txtcdParametro4.ConsiderNumberAsString = True
        Me.txtcdParametro4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParametro4.KeyPreview = True
        Me.txtcdParametro4.Location = New System.Drawing.Point(372, 275)
        Me.txtcdParametro4.MaxLength = 1
        Me.txtcdParametro4.Name = "txtcdParametro4"
        Me.txtcdParametro4.Size = New System.Drawing.Size(103, 20)
        Me.txtcdParametro4.TabIndex = 13
        '
        'txtcdParametro3
        '
        Me.txtcdParametro3.Caption = "lbldsParametro3:"
        Me.txtcdParametro3.ConsiderNullAsZero = False
        Me.txtcdParametro3.ConsiderNumberAsString = True
        Me.txtcdParametro3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParametro3.KeyPreview = True
        Me.txtcdParametro3.Location = New System.Drawing.Point(104, 323)
        Me.txtcdParametro3.MaxLength = 1
        Me.txtcdParametro3.Name = "txtcdParametro3"
        Me.txtcdParametro3.Size = New System.Drawing.Size(103, 20)
        Me.txtcdParametro3.TabIndex = 12
        '
        'txtcdParametro2
        '
        Me.txtcdParametro2.Caption = "lbldsParametro2:"
        Me.txtcdParametro2.ConsiderNullAsZero = False
        Me.txtcdParametro2.ConsiderNumberAsString = True
        Me.txtcdParametro2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParametro2.KeyPreview = True
        Me.txtcdParametro2.Location = New System.Drawing.Point(104, 299)
        Me.txtcdParametro2.MaxLength = 1
        Me.txtcdParametro2.Name = "txtcdParametro2"
        Me.txtcdParametro2.Size = New System.Drawing.Size(103, 20)
        Me.txtcdParametro2.TabIndex = 11
        '
        'txtcdParametro1
        '
        Me.txtcdParametro1.Caption = "lbldsParametro1:"
        Me.txtcdParametro1.ConsiderNullAsZero = False
        Me.txtcdParametro1.ConsiderNumberAsString = True
        Me.txtcdParametro1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdParametro1.KeyPreview = True
        Me.txtcdParametro1.Location = New System.Drawing.Point(104, 275)
        Me.txtcdParametro1.MaxLength = 1
        Me.txtcdParametro1.Name = "txtcdParametro1"
        Me.txtcdParametro1.Size = New System.Drawing.Size(103, 20)
        Me.txtcdParametro1.TabIndex = 10
        '
        'ConfPrn
        '
        Me.ConfPrn.ColorDialog = Nothing
        Me.ConfPrn.FontDialog = Nothing
        Me.ConfPrn.FontSize = 8.0!
        Me.ConfPrn.Name = "ConfPrn"
        Me.ConfPrn.Name6 = "ConfPrn"
        Me.ConfPrn.OpenFileDialog = Nothing
        Me.ConfPrn.ParentForm = Me
        Me.ConfPrn.PrintDialog = Nothing
        Me.ConfPrn.SaveFileDialog = Nothing
        '
        'MskTamFonDados
        '
        Me.MskTamFonDados.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.MskTamFonDados.Caption = "Tamanho:"
        Me.MskTamFonDados.ConsiderNullAsZero = False
        Me.MskTamFonDados.ConsiderNumberAsString = True
        Me.MskTamFonDados.Enabled = False
        Me.MskTamFonDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskTamFonDados.KeyPreview = True
        Me.MskTamFonDados.Location = New System.Drawing.Point(452, 43)
        Me.MskTamFonDados.Mask = "&&&&&"
        Me.MskTamFonDados.Name = "MskTamFonDados"
        Me.MskTamFonDados.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskTamFonDados.Size = New System.Drawing.Size(101, 20)
        Me.MskTamFonDados.TabIndex = 31
        '
        'cboImprimeRodape
        '
        Me.cboImprimeRodape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImprimeRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboImprimeRodape.Location = New System.Drawing.Point(108, 143)
        Me.cboImprimeRodape.Name = "cboImprimeRodape"
        Me.cboImprimeRodape.Size = New System.Drawing.Size(61, 21)
        Me.cboImprimeRodape.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboImprimeRodape.TabIndex = 3
        Me.cboImprimeRodape.Visible = False
        '
        'txtdsFonte
        '
        Me.txtdsFonte.Caption = "Fonte:"
        Me.txtdsFonte.ConsiderNullAsZero = False
        Me.txtdsFonte.ConsiderNumberAsString = True
        Me.txtdsFonte.Enabled = False
        Me.txtdsFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFonte.HelpButton = True
        Me.txtdsFonte.KeyPreview = True
        Me.txtdsFonte.Location = New System.Drawing.Point(4, 43)
        Me.txtdsFonte.MaxLength = 32767
        Me.txtdsFonte.Name = "txtdsFonte"
        Me.txtdsFonte.Size = New System.Drawing.Size(356, 20)
        Me.txtdsFonte.TabIndex = 20
        '
        'mskcdParametro6
        '
        Me.mskcdParametro6.Caption = "lbldsParametro6:"
        Me.mskcdParametro6.ConsiderNullAsZero = False
        Me.mskcdParametro6.ConsiderNumberAsString = True
        Me.mskcdParametro6.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdParametro6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdParametro6.KeyPreview = True
        Me.mskcdParametro6.Location = New System.Drawing.Point(372, 323)
        Me.mskcdParametro6.Mask = "#######"
        Me.mskcdParametro6.Name = "mskcdParametro6"
        Me.mskcdParametro6.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdParametro6.Size = New System.Drawing.Size(153, 20)
        Me.mskcdParametro6.TabIndex = 15
        Me.mskcdParametro6.Visible = False
        '
        'fraComentario
        '
        Me.fraComentario.BackColor = System.Drawing.SystemColors.Control
        Me.fraComentario.Controls.Add(Me.txtdsComentario3)
        Me.fraComentario.Controls.Add(Me.txtdsComentario2)
        Me.fraComentario.Controls.Add(Me.txtdsComentario1)
        Me.fraComentario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraComentario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraComentario.Location = New System.Drawing.Point(8, 163)
        Me.fraComentario.Name = "fraComentario"
        Me.fraComentario.Size = New System.Drawing.Size(545, 85)
        Me.fraComentario.TabIndex = 5
        Me.fraComentario.TabStop = False
        Me.fraComentario.Text = "Comentário Final:"
        '
        'txtdsComentario3
        '
        Me.txtdsComentario3.ConsiderNullAsZero = False
        Me.txtdsComentario3.ConsiderNumberAsString = True
        Me.txtdsComentario3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComentario3.KeyPreview = True
        Me.txtdsComentario3.Location = New System.Drawing.Point(8, 56)
        Me.txtdsComentario3.MaxLength = 132
        Me.txtdsComentario3.Name = "txtdsComentario3"
        Me.txtdsComentario3.Required = True
        Me.txtdsComentario3.Size = New System.Drawing.Size(529, 24)
        Me.txtdsComentario3.TabIndex = 7
        '
        'txtdsComentario2
        '
        Me.txtdsComentario2.ConsiderNullAsZero = False
        Me.txtdsComentario2.ConsiderNumberAsString = True
        Me.txtdsComentario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComentario2.KeyPreview = True
        Me.txtdsComentario2.Location = New System.Drawing.Point(8, 36)
        Me.txtdsComentario2.MaxLength = 132
        Me.txtdsComentario2.Name = "txtdsComentario2"
        Me.txtdsComentario2.Required = True
        Me.txtdsComentario2.Size = New System.Drawing.Size(529, 24)
        Me.txtdsComentario2.TabIndex = 6
        '
        'txtdsComentario1
        '
        Me.txtdsComentario1.ConsiderNullAsZero = False
        Me.txtdsComentario1.ConsiderNumberAsString = True
        Me.txtdsComentario1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComentario1.KeyPreview = True
        Me.txtdsComentario1.Location = New System.Drawing.Point(8, 16)
        Me.txtdsComentario1.MaxLength = 132
        Me.txtdsComentario1.Name = "txtdsComentario1"
        Me.txtdsComentario1.Required = True
        Me.txtdsComentario1.Size = New System.Drawing.Size(529, 24)
        Me.txtdsComentario1.TabIndex = 5
        '
        'msknrSaltoLinhas
        '
        Me.msknrSaltoLinhas.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.msknrSaltoLinhas.Caption = "Linhas de intervalo para impressão do Comentário Final:"
        Me.msknrSaltoLinhas.ConsiderNullAsZero = False
        Me.msknrSaltoLinhas.ConsiderNumberAsString = True
        Me.msknrSaltoLinhas.DataType = SUControls.SUMaskDataType.Numerico
        Me.msknrSaltoLinhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSaltoLinhas.KeyPreview = True
        Me.msknrSaltoLinhas.Location = New System.Drawing.Point(260, 143)
        Me.msknrSaltoLinhas.Mask = "##"
        Me.msknrSaltoLinhas.Name = "msknrSaltoLinhas"
        Me.msknrSaltoLinhas.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrSaltoLinhas.Size = New System.Drawing.Size(293, 20)
        Me.msknrSaltoLinhas.TabIndex = 4
        '
        'frmTitulos
        '
        Me.frmTitulos.BackColor = System.Drawing.SystemColors.Control
        Me.frmTitulos.Controls.Add(Me.txtdsTitulo3)
        Me.frmTitulos.Controls.Add(Me.txtdsTitulo2)
        Me.frmTitulos.Controls.Add(Me.txtdsTitulo1)
        Me.frmTitulos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTitulos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTitulos.Location = New System.Drawing.Point(8, 63)
        Me.frmTitulos.Name = "frmTitulos"
        Me.frmTitulos.Size = New System.Drawing.Size(545, 77)
        Me.frmTitulos.TabIndex = 0
        Me.frmTitulos.TabStop = False
        Me.frmTitulos.Text = "Título:"
        '
        'txtdsTitulo3
        '
        Me.txtdsTitulo3.ConsiderNullAsZero = False
        Me.txtdsTitulo3.ConsiderNumberAsString = True
        Me.txtdsTitulo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTitulo3.KeyPreview = True
        Me.txtdsTitulo3.Location = New System.Drawing.Point(8, 52)
        Me.txtdsTitulo3.MaxLength = 32767
        Me.txtdsTitulo3.Name = "txtdsTitulo3"
        Me.txtdsTitulo3.Required = True
        Me.txtdsTitulo3.Size = New System.Drawing.Size(529, 20)
        Me.txtdsTitulo3.TabIndex = 2
        '
        'txtdsTitulo2
        '
        Me.txtdsTitulo2.ConsiderNullAsZero = False
        Me.txtdsTitulo2.ConsiderNumberAsString = True
        Me.txtdsTitulo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTitulo2.KeyPreview = True
        Me.txtdsTitulo2.Location = New System.Drawing.Point(8, 34)
        Me.txtdsTitulo2.MaxLength = 32767
        Me.txtdsTitulo2.Name = "txtdsTitulo2"
        Me.txtdsTitulo2.Required = True
        Me.txtdsTitulo2.Size = New System.Drawing.Size(529, 20)
        Me.txtdsTitulo2.TabIndex = 1
        '
        'txtdsTitulo1
        '
        Me.txtdsTitulo1.ConsiderNullAsZero = False
        Me.txtdsTitulo1.ConsiderNumberAsString = True
        Me.txtdsTitulo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTitulo1.KeyPreview = True
        Me.txtdsTitulo1.Location = New System.Drawing.Point(8, 16)
        Me.txtdsTitulo1.MaxLength = 32767
        Me.txtdsTitulo1.Name = "txtdsTitulo1"
        Me.txtdsTitulo1.Required = True
        Me.txtdsTitulo1.Size = New System.Drawing.Size(529, 20)
        Me.txtdsTitulo1.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "A"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Assinatura"
        SuButtonBarButton3.AccessKey = "N"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Nota Explicativa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(563, 39)
        Me.sbbButtonBar.TabIndex = 33
        '
        'lblImprimeRodape
        '
        Me.lblImprimeRodape.BackColor = System.Drawing.SystemColors.Control
        Me.lblImprimeRodape.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblImprimeRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImprimeRodape.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImprimeRodape.Location = New System.Drawing.Point(0, 146)
        Me.lblImprimeRodape.Name = "lblImprimeRodape"
        Me.lblImprimeRodape.Size = New System.Drawing.Size(105, 13)
        Me.lblImprimeRodape.TabIndex = 21
        Me.lblImprimeRodape.Text = "Imprime Rodapé:"
        Me.lblImprimeRodape.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblImprimeRodape.Visible = False
        '
        'frmConfiguracaoRelatorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(563, 350)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknrMargemEsquerda)
        Me.Controls.Add(Me.msknrMargemSuperior)
        Me.Controls.Add(Me.txtcdParametro5)
        Me.Controls.Add(Me.txtcdParametro4)
        Me.Controls.Add(Me.txtcdParametro3)
        Me.Controls.Add(Me.txtcdParametro2)
        Me.Controls.Add(Me.txtcdParametro1)
        Me.Controls.Add(Me.MskTamFonDados)
        Me.Controls.Add(Me.cboImprimeRodape)
        Me.Controls.Add(Me.txtdsFonte)
        Me.Controls.Add(Me.mskcdParametro6)
        Me.Controls.Add(Me.fraComentario)
        Me.Controls.Add(Me.msknrSaltoLinhas)
        Me.Controls.Add(Me.frmTitulos)
        Me.Controls.Add(Me.lblImprimeRodape)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(320, 191)
        Me.MaxButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguracaoRelatorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Configuração de Relatório"
        CType(Me.msknrMargemEsquerda, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMargemSuperior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdParametro5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdParametro4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdParametro3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdParametro2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdParametro1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskTamFonDados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFonte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdParametro6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraComentario.ResumeLayout(False)
        CType(Me.txtdsComentario3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComentario2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComentario1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSaltoLinhas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTitulos.ResumeLayout(False)
        CType(Me.txtdsTitulo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTitulo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTitulo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents msknrMargemEsquerda As SUControls.SUMask
    Public WithEvents msknrMargemSuperior As SUControls.SUMask
    Public WithEvents txtcdParametro5 As SUControls.SUMask
    Public WithEvents txtcdParametro4 As SUControls.SUMask
    Public WithEvents txtcdParametro3 As SUControls.SUMask
    Public WithEvents txtcdParametro2 As SUControls.SUMask
    Public WithEvents txtcdParametro1 As SUControls.SUMask
    Public WithEvents ConfPrn As SUControls.SUCommonDialog
    Public WithEvents MskTamFonDados As SUControls.SUMask
    Public WithEvents cboImprimeRodape As SUControls.SUComboBox
    Public WithEvents txtdsFonte As SUControls.SUMask
    Public WithEvents mskcdParametro6 As SUControls.SUMask
    Public WithEvents fraComentario As SUControls.SUFrame
    Public WithEvents txtdsComentario3 As SUControls.SUMask
    Public WithEvents txtdsComentario2 As SUControls.SUMask
    Public WithEvents txtdsComentario1 As SUControls.SUMask
    Public WithEvents msknrSaltoLinhas As SUControls.SUMask
    Public WithEvents frmTitulos As SUControls.SUFrame
    Public WithEvents txtdsTitulo3 As SUControls.SUMask
    Public WithEvents txtdsTitulo2 As SUControls.SUMask
    Public WithEvents txtdsTitulo1 As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblImprimeRodape As SUControls.SULabel
End Class
