Imports System.ComponentModel
Imports SULibrary
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtoPessoal
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New ComponentModel.Container()
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.cboCdTipoMovimentoAto = New SUControls.SUComboBox()
		Me.mskdsAtoPessoal = New SUControls.SUMask()
		Me.mskCdAtoPessoal = New SUControls.SUMask()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.lblCdTipoMovimento = New SUControls.SULabel()
		CType(Me.mskdsAtoPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCdAtoPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cboCdTipoMovimentoAto
		'
		Me.cboCdTipoMovimentoAto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCdTipoMovimentoAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCdTipoMovimentoAto.Location = New System.Drawing.Point(153, 108)
		Me.cboCdTipoMovimentoAto.Name = "cboCdTipoMovimentoAto"
		Me.cboCdTipoMovimentoAto.Size = New System.Drawing.Size(135, 21)
		Me.cboCdTipoMovimentoAto.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboCdTipoMovimentoAto.TabIndex = 2
		'
		'mskdsAtoPessoal
		'
		Me.mskdsAtoPessoal.Caption = "Descrição:"
		Me.mskdsAtoPessoal.ConsiderNullAsZero = False
		Me.mskdsAtoPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdsAtoPessoal.KeyPreview = True
		Me.mskdsAtoPessoal.Location = New System.Drawing.Point(93, 84)
		Me.mskdsAtoPessoal.MaxLength = 125
		Me.mskdsAtoPessoal.Name = "mskdsAtoPessoal"
		Me.mskdsAtoPessoal.Size = New System.Drawing.Size(686, 20)
		Me.mskdsAtoPessoal.TabIndex = 1
		'
		'mskCdAtoPessoal
		'
		Me.mskCdAtoPessoal.Alignment = SUControls.SUMaskAlignment.RightJustify
		Me.mskCdAtoPessoal.Caption = "Código:"
		Me.mskCdAtoPessoal.ConsiderNullAsZero = False
		Me.mskCdAtoPessoal.DataType = SUControls.SUMaskDataType.Numeric
		Me.mskCdAtoPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCdAtoPessoal.HelpButton = True
		Me.mskCdAtoPessoal.KeyPreview = True
		Me.mskCdAtoPessoal.Location = New System.Drawing.Point(109, 58)
		Me.mskCdAtoPessoal.Mask = "##0"
		Me.mskCdAtoPessoal.Name = "mskCdAtoPessoal"
		Me.mskCdAtoPessoal.Size = New System.Drawing.Size(93, 20)
		Me.mskCdAtoPessoal.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.[Default] = True
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.[Default] = True
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton3.AccessKey = "L"
		SUButtonBarButton3.CausesValidation = False
		SUButtonBarButton3.[Default] = True
		SUButtonBarButton3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(789, 39)
		Me.sbbButtonBar.TabIndex = 3
		'
		'lblCdTipoMovimento
		'
		Me.lblCdTipoMovimento.BackColor = System.Drawing.SystemColors.Control
		Me.lblCdTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCdTipoMovimento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCdTipoMovimento.Location = New System.Drawing.Point(28, 110)
		Me.lblCdTipoMovimento.Name = "lblCdTipoMovimento"
		Me.lblCdTipoMovimento.Size = New System.Drawing.Size(122, 17)
		Me.lblCdTipoMovimento.TabIndex = 4
		Me.lblCdTipoMovimento.Text = "Tipo de Movimento:"
		Me.lblCdTipoMovimento.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmAtoPessoal
		'
		Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(789, 141)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.cboCdTipoMovimentoAto)
		Me.Controls.Add(Me.mskdsAtoPessoal)
		Me.Controls.Add(Me.mskCdAtoPessoal)
		Me.Controls.Add(Me.lblCdTipoMovimento)
		Me.HelpContextID = 770000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(95, 197)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmAtoPessoal"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Ato de Pessoal"
		CType(Me.mskdsAtoPessoal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCdAtoPessoal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Public WithEvents cboCdTipoMovimentoAto As SUComboBox
	Public WithEvents mskdsAtoPessoal As SUMask
	Public WithEvents mskCdAtoPessoal As SUMask
	Public WithEvents sbbButtonBar As SUButtonBar
	Public WithEvents lblCdTipoMovimento As SULabel
End Class
