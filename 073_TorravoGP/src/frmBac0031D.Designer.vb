<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBac0031D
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBac0031D))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.mskcdVerba = New SUControls.SUMask
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.cboTpCalculo = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label_001 = New SUControls.SULabel
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(440, 109)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 6
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.suIntegerPositive
        Me.mskcdVerba.DescriptionLength = 25
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(120, 86)
        Me.mskcdVerba.Mask = "###0"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerba.Size = New System.Drawing.Size(376, 20)
        Me.mskcdVerba.TabIndex = 1
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(2, 109)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(432, 21)
        Me.pnlAviso.TabIndex = 2
        Me.pnlAviso.Text = "Aguarde... Atualizando"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(160, 57)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 0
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(508, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(82, 61)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(77, 13)
        Me.Label_001.TabIndex = 5
        Me.Label_001.Text = "Tipo Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmBac0031D
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(508, 139)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.Label_001)
        Me.DrawStyle = VBLibrary.VBRUN.DrawStyleConstants.vbInvisible
        Me.HelpContextID = 806000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(211, 262)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBac0031D"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atualiza Adiantamento Salário(IR Caixa)"
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_001 As SUControls.SULabel
End Class
