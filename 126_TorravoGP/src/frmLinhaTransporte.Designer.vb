<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinhaTransporte
    Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrLinhaTransporte)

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLinhaTransporte))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskTpTransporte = New SUControls.SUMask()
        Me.mskCdEmpresaTransp = New SUControls.SUMask()
        Me.txtCdLotacao = New SUControls.SUMask()
        Me.cmdProximaLinha = New SUControls.SUFocusButton()
        Me.cmdLinhaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiraLinha = New SUControls.SUFocusButton()
        Me.cmdUltimaLinha = New SUControls.SUFocusButton()
        Me.mskCdLinhaTransp = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsLinhaTransp = New SUControls.SUMask()
        CType(Me.mskTpTransporte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmpresaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLinhaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsLinhaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskTpTransporte
        '
        Me.mskTpTransporte.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskTpTransporte.Caption = "Meio de Transporte:"
        Me.mskTpTransporte.ConsiderNullAsZero = False
        Me.mskTpTransporte.DataType = SUControls.SUMaskDataType.OnlyNumbers
        Me.mskTpTransporte.DescriptionLength = 28
        Me.mskTpTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpTransporte.HelpButton = True
        Me.mskTpTransporte.KeyPreview = True
        Me.mskTpTransporte.Location = New System.Drawing.Point(43, 140)
        Me.mskTpTransporte.Mask = "#0"
        Me.mskTpTransporte.Name = "mskTpTransporte"
        Me.mskTpTransporte.Scrollbars = SUControls.SUMaskScrollbars.MaskNone
        Me.mskTpTransporte.Size = New System.Drawing.Size(471, 20)
        Me.mskTpTransporte.TabIndex = 4
        '
        'mskCdEmpresaTransp
        '
        Me.mskCdEmpresaTransp.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdEmpresaTransp.Caption = "Empresa de Transporte:"
        Me.mskCdEmpresaTransp.ConsiderNullAsZero = False
        Me.mskCdEmpresaTransp.DataType = SUControls.SUMaskDataType.OnlyNumbers
        Me.mskCdEmpresaTransp.DescriptionLength = 27
        Me.mskCdEmpresaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmpresaTransp.HelpButton = True
        Me.mskCdEmpresaTransp.KeyPreview = True
        Me.mskCdEmpresaTransp.Location = New System.Drawing.Point(23, 64)
        Me.mskCdEmpresaTransp.Mask = "##0"
        Me.mskCdEmpresaTransp.Name = "mskCdEmpresaTransp"
        Me.mskCdEmpresaTransp.Scrollbars = SUControls.SUMaskScrollbars.MaskNone
        Me.mskCdEmpresaTransp.Size = New System.Drawing.Size(491, 20)
        Me.mskCdEmpresaTransp.TabIndex = 1
        '
        'txtCdLotacao
        '
        Me.txtCdLotacao.Caption = "Lotação:"
        Me.txtCdLotacao.ConsiderNullAsZero = False
        Me.txtCdLotacao.DescriptionLength = 20
        Me.txtCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLotacao.HelpButton = True
        Me.txtCdLotacao.KeyPreview = True
        Me.txtCdLotacao.Location = New System.Drawing.Point(95, 42)
        Me.txtCdLotacao.MaxLength = 47
        Me.txtCdLotacao.Name = "txtCdLotacao"
        Me.txtCdLotacao.Size = New System.Drawing.Size(420, 21)
        Me.txtCdLotacao.TabIndex = 0
        '
        'cmdProximaLinha
        '
        Me.cmdProximaLinha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaLinha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaLinha.Image = CType(resources.GetObject("cmdProximaLinha.Image"), System.Drawing.Image)
        Me.cmdProximaLinha.Location = New System.Drawing.Point(231, 96)
        Me.cmdProximaLinha.Name = "cmdProximaLinha"
        Me.cmdProximaLinha.Picture = CType(resources.GetObject("cmdProximaLinha.Picture"), System.Drawing.Image)
        Me.cmdProximaLinha.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaLinha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaLinha.TabIndex = 5
        Me.cmdProximaLinha.TabStop = False
        Me.cmdProximaLinha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaLinha.UseVisualStyleBackColor = False
        '
        'cmdLinhaAnterior
        '
        Me.cmdLinhaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLinhaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLinhaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLinhaAnterior.Image = CType(resources.GetObject("cmdLinhaAnterior.Image"), System.Drawing.Image)
        Me.cmdLinhaAnterior.Location = New System.Drawing.Point(215, 96)
        Me.cmdLinhaAnterior.Name = "cmdLinhaAnterior"
        Me.cmdLinhaAnterior.Picture = CType(resources.GetObject("cmdLinhaAnterior.Picture"), System.Drawing.Image)
        Me.cmdLinhaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdLinhaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdLinhaAnterior.TabIndex = 6
        Me.cmdLinhaAnterior.TabStop = False
        Me.cmdLinhaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLinhaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraLinha
        '
        Me.cmdPrimeiraLinha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraLinha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraLinha.Image = CType(resources.GetObject("cmdPrimeiraLinha.Image"), System.Drawing.Image)
        Me.cmdPrimeiraLinha.Location = New System.Drawing.Point(199, 96)
        Me.cmdPrimeiraLinha.Name = "cmdPrimeiraLinha"
        Me.cmdPrimeiraLinha.Picture = CType(resources.GetObject("cmdPrimeiraLinha.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraLinha.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraLinha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraLinha.TabIndex = 7
        Me.cmdPrimeiraLinha.TabStop = False
        Me.cmdPrimeiraLinha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'cmdUltimaLinha
        '
        Me.cmdUltimaLinha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaLinha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaLinha.Image = CType(resources.GetObject("cmdUltimaLinha.Image"), System.Drawing.Image)
        Me.cmdUltimaLinha.Location = New System.Drawing.Point(247, 96)
        Me.cmdUltimaLinha.Name = "cmdUltimaLinha"
        Me.cmdUltimaLinha.Picture = CType(resources.GetObject("cmdUltimaLinha.Picture"), System.Drawing.Image)
        Me.cmdUltimaLinha.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimaLinha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaLinha.TabIndex = 8
        Me.cmdUltimaLinha.TabStop = False
        Me.cmdUltimaLinha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaLinha.UseVisualStyleBackColor = False
        '
        'mskCdLinhaTransp
        '
        Me.mskCdLinhaTransp.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdLinhaTransp.Caption = "Linha:"
        Me.mskCdLinhaTransp.ConsiderNullAsZero = False
        Me.mskCdLinhaTransp.DataType = SUControls.SUMaskDataType.OnlyNumbers
        Me.mskCdLinhaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLinhaTransp.HelpButton = True
        Me.mskCdLinhaTransp.KeyPreview = True
        Me.mskCdLinhaTransp.Location = New System.Drawing.Point(107, 96)
        Me.mskCdLinhaTransp.Mask = "##0"
        Me.mskCdLinhaTransp.Name = "mskCdLinhaTransp"
        Me.mskCdLinhaTransp.Scrollbars = SUControls.SUMaskScrollbars.MaskNone
        Me.mskCdLinhaTransp.Size = New System.Drawing.Size(91, 20)
        Me.mskCdLinhaTransp.TabIndex = 2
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(527, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'txtDsLinhaTransp
        '
        Me.txtDsLinhaTransp.Caption = "Nome:"
        Me.txtDsLinhaTransp.ConsiderNullAsZero = False
        Me.txtDsLinhaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsLinhaTransp.KeyPreview = True
        Me.txtDsLinhaTransp.Location = New System.Drawing.Point(107, 118)
        Me.txtDsLinhaTransp.MaxLength = 30
        Me.txtDsLinhaTransp.Name = "txtDsLinhaTransp"
        Me.txtDsLinhaTransp.Size = New System.Drawing.Size(289, 20)
        Me.txtDsLinhaTransp.TabIndex = 3
        '
        'frmLinhaTransporte
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(527, 175)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskTpTransporte)
        Me.Controls.Add(Me.mskCdEmpresaTransp)
        Me.Controls.Add(Me.txtCdLotacao)
        Me.Controls.Add(Me.cmdProximaLinha)
        Me.Controls.Add(Me.cmdLinhaAnterior)
        Me.Controls.Add(Me.cmdPrimeiraLinha)
        Me.Controls.Add(Me.cmdUltimaLinha)
        Me.Controls.Add(Me.mskCdLinhaTransp)
        Me.Controls.Add(Me.txtDsLinhaTransp)
        Me.HelpContextID = 11230
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(259, 476)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLinhaTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Linha de Transporte"
        CType(Me.mskTpTransporte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmpresaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLinhaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsLinhaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskTpTransporte As SUControls.SUMask
    Public WithEvents mskCdEmpresaTransp As SUControls.SUMask
    Public WithEvents txtCdLotacao As SUControls.SUMask
    Public WithEvents cmdProximaLinha As SUControls.SUFocusButton
    Public WithEvents cmdLinhaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraLinha As SUControls.SUFocusButton
    Public WithEvents cmdUltimaLinha As SUControls.SUFocusButton
    Public WithEvents mskCdLinhaTransp As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsLinhaTransp As SUControls.SUMask
End Class
