<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCMPAGera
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCMPAGera))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.Frame3D1_001 = New SUControls.SUFrame()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.lblDsNivel = New SUControls.SULabel()
        Me.Frame3D2.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.txtNMArquivo)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(0, 140)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(493, 41)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Destino do Arquivo"
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(72, 16)
        Me.txtNMArquivo.MaxLength = 150
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(405, 20)
        Me.txtNMArquivo.TabIndex = 2
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(2, 44)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(493, 55)
        Me.Frame3D1_001.TabIndex = 1
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Referência"
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de Referência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.SUMaskDate
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 513010
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(60, 20)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtCompetencia.Size = New System.Drawing.Size(163, 20)
        Me.mskdtCompetencia.TabIndex = 1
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
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(4, 194)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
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
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(426, 192)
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
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.SUMaskDate
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(288, 224)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 6
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(502, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Caption = "Nível da Lotação:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.SUMaskInteger
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(4, 108)
        Me.mskCdNivel.Mask = "##"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdNivel.Size = New System.Drawing.Size(144, 20)
        Me.mskCdNivel.TabIndex = 0
        '
        'lblDsNivel
        '
        Me.lblDsNivel.BackColor = System.Drawing.Color.White
        Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsNivel.Location = New System.Drawing.Point(152, 108)
        Me.lblDsNivel.Name = "lblDsNivel"
        Me.lblDsNivel.Size = New System.Drawing.Size(344, 18)
        Me.lblDsNivel.TabIndex = 9
        '
        'frmTCMPAGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(502, 217)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.mskCdNivel)
        Me.Controls.Add(Me.lblDsNivel)
        Me.HelpContextID = 112341
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(232, 417)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMPAGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração do Arquivo"
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents Frame3D1_001 As SUControls.SUFrame
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents lblDsNivel As SUControls.SULabel
End Class
