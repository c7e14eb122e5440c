<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtualizaIncidencias15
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

    Public Label As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents chkRelatorio As SUControls.SUCheckBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtualizaIncidencias15))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.chkRelatorio = New SUControls.SUCheckBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_013 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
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
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(521, 97)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 10
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.Blue
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(21, 98)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(500, 21)
        Me.pnlAviso.TabIndex = 6
        Me.pnlAviso.Text = "Aguarde... Atualizando Rotinas"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.HelpContextID = 231004
        Me.cboSqCalculo.Location = New System.Drawing.Point(202, 111)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Checked = True
        Me.chkAtualiza.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.HelpContextID = 231006
        Me.chkAtualiza.Location = New System.Drawing.Point(308, 139)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(153, 19)
        Me.chkAtualiza.TabIndex = 5
        Me.chkAtualiza.Text = "Atualiza Ficha Financeira:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'chkRelatorio
        '
        Me.chkRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelatorio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRelatorio.Checked = True
        Me.chkRelatorio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelatorio.HelpContextID = 231005
        Me.chkRelatorio.Location = New System.Drawing.Point(99, 139)
        Me.chkRelatorio.Name = "chkRelatorio"
        Me.chkRelatorio.Size = New System.Drawing.Size(117, 19)
        Me.chkRelatorio.TabIndex = 4
        Me.chkRelatorio.Text = "Imprime Relatório:"
        Me.chkRelatorio.UseVisualStyleBackColor = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.HelpContextID = 231003
        Me.cboTpCalculo.Location = New System.Drawing.Point(202, 85)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Ate:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.isData
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.HelpContextID = 231002
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(146, 61)
        Me.mskdtAte.Mask = "MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtAte.Size = New System.Drawing.Size(135, 20)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.isData
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.HelpContextID = 231001
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(150, 39)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtDe.Size = New System.Drawing.Size(131, 20)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Version = SUControls.SUMaskButton.Calendar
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
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(149, 113)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(49, 13)
        Me.Label_013.TabIndex = 8
        Me.Label_013.Text = "Sq.:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(113, 88)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(86, 13)
        Me.Label_001.TabIndex = 9
        Me.Label_001.Text = "Tipo de Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAtualizaIncidencias15
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(588, 174)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.chkAtualiza)
        Me.Controls.Add(Me.chkRelatorio)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.Label_013)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 231000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(54, 147)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtualizaIncidencias15"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atualiza Incidências Base IRRF(3120 e 3121)"
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
