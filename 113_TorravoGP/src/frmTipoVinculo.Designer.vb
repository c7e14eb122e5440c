<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoVinculo
    Inherits Torravo.GP.frmBase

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
    Me.components = New System.ComponentModel.Container()
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.cboSituacaoFuncional = New SUControls.SUComboBox()
    Me.cboBaseVencimento = New SUControls.SUComboBox()
    Me.mskdsTipoVinculo = New SUControls.SUMask()
    Me.mskcdTipoVinculo = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.lblSituacaoFuncional = New SUControls.SULabel()
    Me.Label1 = New SUControls.SULabel()
    CType(Me.mskdsTipoVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdTipoVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cboSituacaoFuncional
    '
    Me.cboSituacaoFuncional.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboSituacaoFuncional.Location = New System.Drawing.Point(153, 132)
    Me.cboSituacaoFuncional.Name = "cboSituacaoFuncional"
    Me.cboSituacaoFuncional.Size = New System.Drawing.Size(163, 21)
    Me.cboSituacaoFuncional.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboSituacaoFuncional.TabIndex = 5
    '
    'cboBaseVencimento
    '
    Me.cboBaseVencimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboBaseVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboBaseVencimento.Location = New System.Drawing.Point(153, 108)
    Me.cboBaseVencimento.Name = "cboBaseVencimento"
    Me.cboBaseVencimento.Size = New System.Drawing.Size(55, 21)
    Me.cboBaseVencimento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboBaseVencimento.TabIndex = 2
    '
    'mskdsTipoVinculo
    '
    Me.mskdsTipoVinculo.Caption = "Descrição:"
    Me.mskdsTipoVinculo.ConsiderNullAsZero = False
    Me.mskdsTipoVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdsTipoVinculo.KeyPreview = True
    Me.mskdsTipoVinculo.Location = New System.Drawing.Point(94, 84)
    Me.mskdsTipoVinculo.MaxLength = 50
    Me.mskdsTipoVinculo.Name = "mskdsTipoVinculo"
    Me.mskdsTipoVinculo.Size = New System.Drawing.Size(502, 20)
    Me.mskdsTipoVinculo.TabIndex = 1
    '
    'mskcdTipoVinculo
    '
    Me.mskcdTipoVinculo.Alignment = SUControls.SUMaskAlignment.sumaCenter
    Me.mskcdTipoVinculo.Caption = "Código:"
    Me.mskcdTipoVinculo.ConsiderNullAsZero = False
    Me.mskcdTipoVinculo.DataType = SUControls.SUMaskDataType.sumdtNUMBER
    Me.mskcdTipoVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdTipoVinculo.HelpButton = True
    Me.mskcdTipoVinculo.KeyPreview = True
    Me.mskcdTipoVinculo.Location = New System.Drawing.Point(110, 58)
    Me.mskcdTipoVinculo.Mask = "#0"
    Me.mskcdTipoVinculo.Name = "mskcdTipoVinculo"
    Me.mskcdTipoVinculo.Size = New System.Drawing.Size(89, 20)
    Me.mskcdTipoVinculo.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = False
    SUButtonBarButton2.Default = True
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = True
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
    Me.sbbButtonBar.TabIndex = 3
    '
    'lblSituacaoFuncional
    '
    Me.lblSituacaoFuncional.BackColor = System.Drawing.SystemColors.Control
    Me.lblSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSituacaoFuncional.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSituacaoFuncional.Location = New System.Drawing.Point(48, 134)
    Me.lblSituacaoFuncional.Name = "lblSituacaoFuncional"
    Me.lblSituacaoFuncional.Size = New System.Drawing.Size(103, 17)
    Me.lblSituacaoFuncional.TabIndex = 6
    Me.lblSituacaoFuncional.Text = "Situação Funcional:"
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(3, 110)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(148, 17)
    Me.Label1.TabIndex = 4
    Me.Label1.Text = "Vencimento Base Obrigatório:"
    '
    'frmTipoVinculo
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(628, 173)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.cboSituacaoFuncional)
    Me.Controls.Add(Me.cboBaseVencimento)
    Me.Controls.Add(Me.mskdsTipoVinculo)
    Me.Controls.Add(Me.mskcdTipoVinculo)
    Me.Controls.Add(Me.lblSituacaoFuncional)
    Me.Controls.Add(Me.Label1)
    Me.HelpContextID = 788000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(129, 188)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmTipoVinculo"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Tipo de Vínculo"
    CType(Me.mskdsTipoVinculo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdTipoVinculo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Public WithEvents cboSituacaoFuncional As SUControls.SUComboBox
  Public WithEvents cboBaseVencimento As SUControls.SUComboBox
  Public WithEvents mskdsTipoVinculo As SUControls.SUMask
  Public WithEvents mskcdTipoVinculo As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents lblSituacaoFuncional As SUControls.SULabel
  Public WithEvents Label1 As SUControls.SULabel
End Class
