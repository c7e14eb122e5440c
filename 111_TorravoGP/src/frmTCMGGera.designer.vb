<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCMGGera
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCMGGera))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D11 = New SUControls.SUFrame()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        Me.cboModeloRelatorio = New SUControls.SUComboBox()
        Me.mskdtCompetenciaDe = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D11.SuspendLayout()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D11
        '
        Me.Frame3D11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D11.Controls.Add(Me.mskdtCompetenciaAte)
        Me.Frame3D11.Controls.Add(Me.cboModeloRelatorio)
        Me.Frame3D11.Controls.Add(Me.mskdtCompetenciaDe)
        Me.Frame3D11.Controls.Add(Me.Label4)
        Me.Frame3D11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D11.Location = New System.Drawing.Point(0, 33)
        Me.Frame3D11.Name = "Frame3D11"
        Me.Frame3D11.Size = New System.Drawing.Size(497, 79)
        Me.Frame3D11.TabIndex = 0
        Me.Frame3D11.TabStop = False
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.Caption = "Até:"
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.KeyPreview = True
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(220, 15)
        Me.mskdtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(87, 20)
        Me.mskdtCompetenciaAte.TabIndex = 1
        '
        'cboModeloRelatorio
        '
        Me.cboModeloRelatorio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModeloRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboModeloRelatorio.Location = New System.Drawing.Point(115, 45)
        Me.cboModeloRelatorio.Name = "cboModeloRelatorio"
        Me.cboModeloRelatorio.Size = New System.Drawing.Size(328, 21)
        Me.cboModeloRelatorio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboModeloRelatorio.TabIndex = 2
        '
        'mskdtCompetenciaDe
        '
        Me.mskdtCompetenciaDe.Caption = "Período de Referência:"
        Me.mskdtCompetenciaDe.ConsiderNullAsZero = False
        Me.mskdtCompetenciaDe.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtCompetenciaDe.Enabled = False
        Me.mskdtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaDe.KeyPreview = True
        Me.mskdtCompetenciaDe.Location = New System.Drawing.Point(18, 16)
        Me.mskdtCompetenciaDe.Mask = "MM/YYYY"
        Me.mskdtCompetenciaDe.Name = "mskdtCompetenciaDe"
        Me.mskdtCompetenciaDe.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtCompetenciaDe.Size = New System.Drawing.Size(179, 20)
        Me.mskdtCompetenciaDe.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Modelo de Relatório:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.u3dAlignLeft
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.u3dFloodOff
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(10, 119)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.u3dPictStyleTiled
        Me.pnlAviso.Size = New System.Drawing.Size(421, 19)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(432, 117)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 7
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.suDate
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(335, 147)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 6
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(496, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmTCMGGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(496, 143)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D11)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.HelpContextID = 411000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(278, 359)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMGGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Quadro Informativo"
        Me.Frame3D11.ResumeLayout(False)
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    'IMPORTANT: The following procedures must be modified using the Visual Basic Designer.  
    'They can be removed when modifications are done by Designer.
    'Modifying them by code editor will not work.
    'NOTE: They must use the Friend or Public keywords!
    Public WithEvents Frame3D11 As SUControls.SUFrame
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask
    Public WithEvents cboModeloRelatorio As SUControls.SUComboBox
    Public WithEvents mskdtCompetenciaDe As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
