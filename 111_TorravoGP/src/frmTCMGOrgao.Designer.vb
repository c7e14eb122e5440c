<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCMGOrgao
    Inherits frmBase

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
        Dim SbbAux1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbAux0 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbAux2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoOrgao = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskMunicipioTCEMG = New SUControls.SUMask()
        Me.mskCdOrgao = New SUControls.SUMask()
        Me.lblTipoOrgao = New SUControls.SULabel()
        Me.mskdtConversao = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMunicipioTCEMG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtConversao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoOrgao
        '
        Me.cboTipoOrgao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoOrgao.Location = New System.Drawing.Point(164, 96)
        Me.cboTipoOrgao.Name = "cboTipoOrgao"
        Me.cboTipoOrgao.Size = New System.Drawing.Size(348, 21)
        Me.cboTipoOrgao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoOrgao.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbAux1.AccessKey = "G"
        SbbAux1.Default = True
        SbbAux1.Enabled = False
        SbbAux1.Text = "Grava"
        SbbAux0.AccessKey = "E"
        SbbAux0.CausesValidation = False
        SbbAux0.Default = True
        SbbAux0.Text = "Exclui"
        SbbAux2.AccessKey = "L"
        SbbAux2.CausesValidation = False
        SbbAux2.Default = True
        SbbAux2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbAux1)
        Me.sbbButtonBar.Buttons.Add(SbbAux0)
        Me.sbbButtonBar.Buttons.Add(SbbAux2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(523, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskMunicipioTCEMG
        '
        Me.mskMunicipioTCEMG.Alignment = SUControls.SUMaskAlignment.suMEsquerda
        Me.mskMunicipioTCEMG.Caption = "Município/TCEMG:"
        Me.mskMunicipioTCEMG.ConsiderNumberAsString = True
        Me.mskMunicipioTCEMG.DataType = SUControls.SUMaskDataType.suInteiro
        Me.mskMunicipioTCEMG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMunicipioTCEMG.KeyPreview = True
        Me.mskMunicipioTCEMG.Location = New System.Drawing.Point(60, 48)
        Me.mskMunicipioTCEMG.Mask = "00000"
        Me.mskMunicipioTCEMG.Name = "mskMunicipioTCEMG"
        Me.mskMunicipioTCEMG.Scrollbars = SUControls.SUMaskScrollbars.suNenhum
        Me.mskMunicipioTCEMG.Size = New System.Drawing.Size(149, 20)
        Me.mskMunicipioTCEMG.TabIndex = 0
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.suMEsquerda
        Me.mskCdOrgao.Caption = "Código do Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.ConsiderNumberAsString = True
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.suInteiro
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(72, 72)
        Me.mskCdOrgao.Mask = "000"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.suNenhum
        Me.mskCdOrgao.Size = New System.Drawing.Size(129, 20)
        Me.mskCdOrgao.TabIndex = 1
        '
        'lblTipoOrgao
        '
        Me.lblTipoOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoOrgao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoOrgao.Location = New System.Drawing.Point(72, 101)
        Me.lblTipoOrgao.Name = "lblTipoOrgao"
        Me.lblTipoOrgao.Size = New System.Drawing.Size(91, 17)
        Me.lblTipoOrgao.TabIndex = 4
        Me.lblTipoOrgao.Text = "Tipo do Órgão:"
        Me.lblTipoOrgao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskdtConversao
        '
        Me.mskdtConversao.Caption = "Data de Conversão:"
        Me.mskdtConversao.ConsiderNullAsZero = False
        Me.mskdtConversao.DataType = SUControls.SUMaskDataType.suData
        Me.mskdtConversao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtConversao.KeyPreview = True
        Me.mskdtConversao.Location = New System.Drawing.Point(60, 121)
        Me.mskdtConversao.Mask = "MM/YYYY"
        Me.mskdtConversao.Name = "mskdtConversao"
        Me.mskdtConversao.Scrollbars = SUControls.SUMaskScrollbars.suNenhum
        Me.mskdtConversao.Size = New System.Drawing.Size(171, 20)
        Me.mskdtConversao.TabIndex = 5
        '
        'frmTCMGOrgao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(523, 159)
        Me.Controls.Add(Me.mskdtConversao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoOrgao)
        Me.Controls.Add(Me.mskMunicipioTCEMG)
        Me.Controls.Add(Me.mskCdOrgao)
        Me.Controls.Add(Me.lblTipoOrgao)
        Me.HelpContextID = 899000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1676, 136)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmTCMGOrgao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Órgão / Data Conversão"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMunicipioTCEMG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtConversao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cboTipoOrgao As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskMunicipioTCEMG As SUControls.SUMask
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents lblTipoOrgao As SUControls.SULabel
    Public WithEvents mskdtConversao As SUControls.SUMask
End Class
