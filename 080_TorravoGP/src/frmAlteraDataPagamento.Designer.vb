<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteraDataPagamento
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		Label = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label_013, Label_001})
		MyBase.ObjectIsInitializing = False
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
	
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlteraDataPagamento))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.mskdtPagamento = New SUControls.SUMask
        Me.cboSqCalculo = New SUControls.SUComboBox
        Me.cboTpCalculo = New SUControls.SUComboBox
        Me.mskdtAte = New SUControls.SUMask
        Me.mskDtDe = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.Label_013 = New SUControls.SULabel
        Me.Label_001 = New SUControls.SULabel
        CType(Me.mskdtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(504, 79)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 8
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'mskdtPagamento
        '
        Me.mskdtPagamento.Caption = "Data de Pagamento:"
        Me.mskdtPagamento.ConsiderNullAsZero = False
        Me.mskdtPagamento.DataType = SUControls.SUMaskDataType.MES_ANO
        Me.mskdtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPagamento.HelpButton = True
        Me.mskdtPagamento.KeyPreview = True
        Me.mskdtPagamento.Location = New System.Drawing.Point(94, 137)
        Me.mskdtPagamento.Mask = "DD/MM/YYYY"
        Me.mskdtPagamento.Name = "mskdtPagamento"
        Me.mskdtPagamento.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.mskdtPagamento.Size = New System.Drawing.Size(210, 20)
        Me.mskdtPagamento.TabIndex = 4
        Me.mskdtPagamento.Version = SUControls.SUMaskButton.ActiveVersion
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Enabled = False
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(202, 111)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(202, 83)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Ate:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.MES_ANO
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(146, 61)
        Me.mskdtAte.Mask = "MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.mskdtAte.Size = New System.Drawing.Size(135, 20)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Version = SUControls.SUMaskButton.ActiveVersion
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.MES_ANO
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(150, 39)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.mskDtDe.Size = New System.Drawing.Size(131, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.ActiveVersion
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Executa"
        SuButtonBarButton2.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(588, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Alignment_Center
        Me.pnlAviso.BackColor = System.Drawing.Color.Blue
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.Flood_None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(8, 108)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(500, 21)
        Me.pnlAviso.TabIndex = 9
        Me.pnlAviso.Text = "Aguarde... Atualizando Rotinas"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(180, 113)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(18, 13)
        Me.Label_013.TabIndex = 6
        Me.Label_013.Text = "Sq.:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(112, 87)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(87, 13)
        Me.Label_001.TabIndex = 7
        Me.Label_001.Text = "Tipo de Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAlteraDataPagamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(588, 164)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.mskdtPagamento)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.Label_013)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 747000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(255, 521)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteraDataPagamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Altera Data de Pagamento"
        CType(Me.mskdtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
	Public WithEvents mskdtPagamento As SUControls.SUMask
	Public WithEvents cboSqCalculo As SUControls.SUComboBox
	Public WithEvents cboTpCalculo As SUControls.SUComboBox
	Public WithEvents mskdtAte As SUControls.SUMask
	Public WithEvents mskDtDe As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
    Public Label As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
#End Region 
End Class
