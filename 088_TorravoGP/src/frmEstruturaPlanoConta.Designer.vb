<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstruturaPlanoConta
    Inherits frmBase
#Region "Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public WithEvents tgrCampoDeBoletim As SUControls.SUGrid
    Public WithEvents chkidConsistencia As SUControls.SUCheckBox
    Public WithEvents chkidObrigatorio As SUControls.SUCheckBox
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents mskvlMaximo As SUControls.SUMask
    Public WithEvents mskvlMinimo As SUControls.SUMask
    Public WithEvents cbovlDecimaisCampo As SUControls.SUComboBox
    Public WithEvents txtdsMsgRodape As SUControls.SUMask
    Public WithEvents mskvlTamanhoCampo As SUControls.SUMask
    Public WithEvents msknrSequenciaBoletim As SUControls.SUMask
    Public WithEvents txtdsLabelRelatorio As SUControls.SUMask
    Public WithEvents txtdsLabelTela As SUControls.SUMask
    Public WithEvents msknrVariavelCampo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cbotpCampo As SUControls.SUComboBox
    Public WithEvents lbldsTipoIntegracao As SUControls.SULabel
    Public WithEvents lblTipodeCampo As SUControls.SULabel
    Public WithEvents lblNumerodeDecimais As SUControls.SULabel
    'IMPORTANTE: O código a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de código.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrCampoDeBoletim = New SUControls.SUGrid()
        Me.chkidConsistencia = New SUControls.SUCheckBox()
        Me.chkidObrigatorio = New SUControls.SUCheckBox()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.mskvlMaximo = New SUControls.SUMask()
        Me.mskvlMinimo = New SUControls.SUMask()
        Me.cbovlDecimaisCampo = New SUControls.SUComboBox()
        Me.txtdsMsgRodape = New SUControls.SUMask()
        Me.mskvlTamanhoCampo = New SUControls.SUMask()
        Me.msknrSequenciaBoletim = New SUControls.SUMask()
        Me.txtdsLabelRelatorio = New SUControls.SUMask()
        Me.txtdsLabelTela = New SUControls.SUMask()
        Me.msknrVariavelCampo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cbotpCampo = New SUControls.SUComboBox()
        Me.lbldsTipoIntegracao = New SUControls.SULabel()
        Me.lblTipodeCampo = New SUControls.SULabel()
        Me.lblNumerodeDecimais = New SUControls.SULabel()
        CType(Me.tgrCampoDeBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMaximo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsMsgRodape, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequenciaBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLabelRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLabelTela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrVariavelCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrCampoDeBoletim
        '
        Me.tgrCampoDeBoletim.AutoRedraw = True
        Me.tgrCampoDeBoletim.Editable = True
        Me.tgrCampoDeBoletim.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrCampoDeBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCampoDeBoletim.KeyPreview = True
        Column1.Alignment = SUControls.SUGridAlignment.sugLeft
        Column1.Editable = True
        Column1.Header = "Conteúdo"
        Column1.HeaderAlign = SUControls.SUGridAlignment.sugLeft
        Column1.LeaveIfEmpty = True
        Column1.LeaveIfZero = True
        Column1.Length = 10
        Column1.Required = True
        Column1.Scrollbar = SUControls.SUGridScrollBar.sugVScroll
        Column1.VListStyle = 0
        Column1.Width = 18
        Column1.ZeroIsValid = False
        Column2.Alignment = SUControls.SUGridAlignment.sugLeft
        Column2.Editable = True
        Column2.Header = "Descrição"
        Column2.HeaderAlign = SUControls.SUGridAlignment.sugLeft
        Column2.Length = 50
        Column2.Required = True
        Column2.Scrollbar = SUControls.SUGridScrollBar.sugVScroll
        Column2.VListStyle = 0
        Column2.Width = 50
        Column2.ZeroIsValid = False
        Layout1.Columns.Add(Column1)
        Layout1.Columns.Add(Column2)
        Me.tgrCampoDeBoletim.Layouts.Add(Layout1)
        Me.tgrCampoDeBoletim.LineInsertType = SUControls.SUGridLineInsertType.sugSingleLine
        Me.tgrCampoDeBoletim.Location = New System.Drawing.Point(60, 239)
        Me.tgrCampoDeBoletim.Name = "tgrCampoDeBoletim"
        Me.tgrCampoDeBoletim.Size = New System.Drawing.Size(483, 70)
        Me.tgrCampoDeBoletim.TabIndex = 14
        Me.tgrCampoDeBoletim.Tag = "0"
        '
        'chkidConsistencia
        '
        Me.chkidConsistencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkidConsistencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkidConsistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkidConsistencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkidConsistencia.Location = New System.Drawing.Point(63, 219)
        Me.chkidConsistencia.Name = "chkidConsistencia"
        Me.chkidConsistencia.Size = New System.Drawing.Size(146, 18)
        Me.chkidConsistencia.TabIndex = 12
        Me.chkidConsistencia.Text = "&Consistência no Campo:"
        Me.chkidConsistencia.UseVisualStyleBackColor = False
        '
        'chkidObrigatorio
        '
        Me.chkidObrigatorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkidObrigatorio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkidObrigatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkidObrigatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkidObrigatorio.Location = New System.Drawing.Point(230, 219)
        Me.chkidObrigatorio.Name = "chkidObrigatorio"
        Me.chkidObrigatorio.Size = New System.Drawing.Size(125, 18)
        Me.chkidObrigatorio.TabIndex = 13
        Me.chkidObrigatorio.Text = "Campo &Obrigatório:"
        Me.chkidObrigatorio.UseVisualStyleBackColor = False
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.sumaInteger
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(46, 41)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.Numeric
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(146, 20)
        Me.mskcdtipointegracao.TabIndex = 0
        '
        'mskvlMaximo
        '
        Me.mskvlMaximo.Caption = "Conta Final:"
        Me.mskvlMaximo.ConsiderNullAsZero = False
        Me.mskvlMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMaximo.KeyPreview = True
        Me.mskvlMaximo.Location = New System.Drawing.Point(354, 187)
        Me.mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
        Me.mskvlMaximo.Name = "mskvlMaximo"
        Me.mskvlMaximo.Scrollbars = SUControls.SUMaskScrollbars.Numeric
        Me.mskvlMaximo.Size = New System.Drawing.Size(189, 20)
        Me.mskvlMaximo.TabIndex = 11
        '
        'mskvlMinimo
        '
        Me.mskvlMinimo.Caption = "Conta Inicial:"
        Me.mskvlMinimo.ConsiderNullAsZero = False
        Me.mskvlMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMinimo.KeyPreview = True
        Me.mskvlMinimo.Location = New System.Drawing.Point(346, 163)
        Me.mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
        Me.mskvlMinimo.Name = "mskvlMinimo"
        Me.mskvlMinimo.Scrollbars = SUControls.SUMaskScrollbars.Numeric
        Me.mskvlMinimo.Size = New System.Drawing.Size(197, 20)
        Me.mskvlMinimo.TabIndex = 10
        '
        'cbovlDecimaisCampo
        '
        Me.cbovlDecimaisCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbovlDecimaisCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbovlDecimaisCampo.Location = New System.Drawing.Point(150, 187)
        Me.cbovlDecimaisCampo.Name = "cbovlDecimaisCampo"
        Me.cbovlDecimaisCampo.Size = New System.Drawing.Size(33, 21)
        Me.cbovlDecimaisCampo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbovlDecimaisCampo.TabIndex = 9
        '
        'txtdsMsgRodape
        '
        Me.txtdsMsgRodape.Caption = "Mensagem Informativa:"
        Me.txtdsMsgRodape.ConsiderNullAsZero = False
        Me.txtdsMsgRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsMsgRodape.HelpContextID = 203040
        Me.txtdsMsgRodape.KeyPreview = True
        Me.txtdsMsgRodape.Location = New System.Drawing.Point(15, 324)
        Me.txtdsMsgRodape.MaxLength = 40
        Me.txtdsMsgRodape.Name = "txtdsMsgRodape"
        Me.txtdsMsgRodape.Size = New System.Drawing.Size(577, 20)
        Me.txtdsMsgRodape.TabIndex = 15
        Me.txtdsMsgRodape.TabStop = False
        Me.txtdsMsgRodape.Visible = False
        '
        'mskvlTamanhoCampo
        '
        Me.mskvlTamanhoCampo.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.mskvlTamanhoCampo.Caption = "Tamanho do Campo:"
        Me.mskvlTamanhoCampo.ConsiderNullAsZero = False
        Me.mskvlTamanhoCampo.DataType = SUControls.SUMaskDataType.sumaInteger
        Me.mskvlTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlTamanhoCampo.KeyPreview = True
        Me.mskvlTamanhoCampo.Location = New System.Drawing.Point(42, 163)
        Me.mskvlTamanhoCampo.Mask = "###"
        Me.mskvlTamanhoCampo.Name = "mskvlTamanhoCampo"
        Me.mskvlTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.Numeric
        Me.mskvlTamanhoCampo.Size = New System.Drawing.Size(141, 20)
        Me.mskvlTamanhoCampo.TabIndex = 8
        '
        'msknrSequenciaBoletim
        '
        Me.msknrSequenciaBoletim.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.msknrSequenciaBoletim.Caption = "Sequência:"
        Me.msknrSequenciaBoletim.ConsiderNullAsZero = False
        Me.msknrSequenciaBoletim.DataType = SUControls.SUMaskDataType.sumaInteger
        Me.msknrSequenciaBoletim.Enabled = False
        Me.msknrSequenciaBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequenciaBoletim.KeyPreview = True
        Me.msknrSequenciaBoletim.Location = New System.Drawing.Point(496, 75)
        Me.msknrSequenciaBoletim.Mask = "###"
        Me.msknrSequenciaBoletim.Name = "msknrSequenciaBoletim"
        Me.msknrSequenciaBoletim.Scrollbars = SUControls.SUMaskScrollbars.Numeric
        Me.msknrSequenciaBoletim.Size = New System.Drawing.Size(97, 20)
        Me.msknrSequenciaBoletim.TabIndex = 4
        Me.msknrSequenciaBoletim.Visible = False
        '
        'txtdsLabelRelatorio
        '
        Me.txtdsLabelRelatorio.Caption = "Legenda no Relatório:"
        Me.txtdsLabelRelatorio.ConsiderNullAsZero = False
        Me.txtdsLabelRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLabelRelatorio.KeyPreview = True
        Me.txtdsLabelRelatorio.Location = New System.Drawing.Point(34, 113)
        Me.txtdsLabelRelatorio.MaxLength = 20
        Me.txtdsLabelRelatorio.Name = "txtdsLabelRelatorio"
        Me.txtdsLabelRelatorio.Size = New System.Drawing.Size(289, 20)
        Me.txtdsLabelRelatorio.TabIndex = 6
        '
        'txtdsLabelTela
        '
        Me.txtdsLabelTela.Caption = "Legenda na Tela:"
        Me.txtdsLabelTela.ConsiderNullAsZero = False
        Me.txtdsLabelTela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLabelTela.KeyPreview = True
        Me.txtdsLabelTela.Location = New System.Drawing.Point(58, 89)
        Me.txtdsLabelTela.MaxLength = 20
        Me.txtdsLabelTela.Name = "txtdsLabelTela"
        Me.txtdsLabelTela.Size = New System.Drawing.Size(265, 20)
        Me.txtdsLabelTela.TabIndex = 5
        '
        'msknrVariavelCampo
        '
        Me.msknrVariavelCampo.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.msknrVariavelCampo.Caption = "Níveis da Máscara:"
        Me.msknrVariavelCampo.ConsiderNullAsZero = False
        Me.msknrVariavelCampo.DataType = SUControls.SUMaskDataType.sumaInteger
        Me.msknrVariavelCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrVariavelCampo.HelpButton = True
        Me.msknrVariavelCampo.KeyPreview = True
        Me.msknrVariavelCampo.Location = New System.Drawing.Point(46, 65)
        Me.msknrVariavelCampo.Mask = "###"
        Me.msknrVariavelCampo.Name = "msknrVariavelCampo"
        Me.msknrVariavelCampo.Scrollbars = SUControls.SUMaskScrollbars.Numeric
        Me.msknrVariavelCampo.Size = New System.Drawing.Size(156, 20)
        Me.msknrVariavelCampo.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Text = "Exclui"
        Button3.AccessKey = "I"
        Button3.Default = True
        Button3.Text = "Imprime"
        Button4.AccessKey = "L"
        Button4.CausesValidation = False
        Button4.Default = True
        Button4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.Buttons.Add(Button4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(599, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'cbotpCampo
        '
        Me.cbotpCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpCampo.Location = New System.Drawing.Point(150, 137)
        Me.cbotpCampo.Name = "cbotpCampo"
        Me.cbotpCampo.Size = New System.Drawing.Size(101, 21)
        Me.cbotpCampo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbotpCampo.TabIndex = 7
        '
        'lbldsTipoIntegracao
        '
        Me.lbldsTipoIntegracao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTipoIntegracao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTipoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipoIntegracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipoIntegracao.Location = New System.Drawing.Point(194, 45)
        Me.lbldsTipoIntegracao.Name = "lbldsTipoIntegracao"
        Me.lbldsTipoIntegracao.Size = New System.Drawing.Size(153, 15)
        Me.lbldsTipoIntegracao.TabIndex = 3
        '
        'lblTipodeCampo
        '
        Me.lblTipodeCampo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipodeCampo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipodeCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipodeCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipodeCampo.Location = New System.Drawing.Point(35, 141)
        Me.lblTipodeCampo.Name = "lblTipodeCampo"
        Me.lblTipodeCampo.Size = New System.Drawing.Size(114, 13)
        Me.lblTipodeCampo.TabIndex = 16
        Me.lblTipodeCampo.Text = "Tipo de Campo:"
        Me.lblTipodeCampo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumerodeDecimais
        '
        Me.lblNumerodeDecimais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumerodeDecimais.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNumerodeDecimais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumerodeDecimais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumerodeDecimais.Location = New System.Drawing.Point(23, 191)
        Me.lblNumerodeDecimais.Name = "lblNumerodeDecimais"
        Me.lblNumerodeDecimais.Size = New System.Drawing.Size(126, 13)
        Me.lblNumerodeDecimais.TabIndex = 17
        Me.lblNumerodeDecimais.Text = "Número de Decimais:"
        Me.lblNumerodeDecimais.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEstruturaPlanoConta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(599, 349)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrCampoDeBoletim)
        Me.Controls.Add(Me.chkidConsistencia)
        Me.Controls.Add(Me.chkidObrigatorio)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.mskvlMaximo)
        Me.Controls.Add(Me.mskvlMinimo)
        Me.Controls.Add(Me.cbovlDecimaisCampo)
        Me.Controls.Add(Me.txtdsMsgRodape)
        Me.Controls.Add(Me.mskvlTamanhoCampo)
        Me.Controls.Add(Me.msknrSequenciaBoletim)
        Me.Controls.Add(Me.txtdsLabelRelatorio)
        Me.Controls.Add(Me.txtdsLabelTela)
        Me.Controls.Add(Me.msknrVariavelCampo)
        Me.Controls.Add(Me.cbotpCampo)
        Me.Controls.Add(Me.lbldsTipoIntegracao)
        Me.Controls.Add(Me.lblTipodeCampo)
        Me.Controls.Add(Me.lblNumerodeDecimais)
        Me.HelpContextID = 203000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(297, 195)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEstruturaPlanoConta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Estrutura do Plano de Contas"
        CType(Me.tgrCampoDeBoletim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMaximo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsMsgRodape, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequenciaBoletim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLabelRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLabelTela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrVariavelCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
