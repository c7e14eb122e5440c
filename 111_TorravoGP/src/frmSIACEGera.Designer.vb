<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIACEGera
    Inherits GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado no Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim ComponentResourceManager1 As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSIACEGera))
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.Frame1 = New SUControls.SUFrame()
    Me.chkSec = New SUControls.SUCheckBox()
    Me.chkOut = New SUControls.SUCheckBox()
    Me.chkPreVicDet = New SUControls.SUCheckBox()
    Me.chkSecDet = New SUControls.SUCheckBox()
    Me.chkOutDet = New SUControls.SUCheckBox()
    Me.chkPreVic = New SUControls.SUCheckBox()
    Me.fraFolder = New SUControls.SUFrame()
    Me.txtnmPasta = New SUControls.SUMask()
    Me.fraRef = New SUControls.SUFrame()
    Me.mskdtCompetenciaAte = New SUControls.SUMask()
    Me.mskdtCompetenciaDe = New SUControls.SUMask()
    Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.pnlAviso = New SUControls.SUSSPanel()
    Me.Frame1.SuspendLayout
    Me.fraFolder.SuspendLayout
    CType(Me.txtnmPasta,System.ComponentModel.ISupportInitialize).BeginInit
    Me.fraRef.SuspendLayout
    CType(Me.mskdtCompetenciaAte,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskdtCompetenciaDe,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'Frame1
    '
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Controls.Add(Me.chkSec)
    Me.Frame1.Controls.Add(Me.chkOut)
    Me.Frame1.Controls.Add(Me.chkPreVicDet)
    Me.Frame1.Controls.Add(Me.chkSecDet)
    Me.Frame1.Controls.Add(Me.chkOutDet)
    Me.Frame1.Controls.Add(Me.chkPreVic)
    Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.Location = New System.Drawing.Point(8, 40)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.Size = New System.Drawing.Size(433, 89)
    Me.Frame1.TabIndex = 0
    Me.Frame1.TabStop = false
    Me.Frame1.Text = "Arquivos"
    '
    'chkSec
    '
    Me.chkSec.BackColor = System.Drawing.SystemColors.Control
    Me.chkSec.Checked = true
    Me.chkSec.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkSec.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSec.Location = New System.Drawing.Point(16, 40)
    Me.chkSec.Name = "chkSec"
    Me.chkSec.Size = New System.Drawing.Size(227, 18)
    Me.chkSec.TabIndex = 2
    Me.chkSec.Text = "&Remuneração dos Sercretários"
    Me.chkSec.UseVisualStyleBackColor = false
    '
    'chkOut
    '
    Me.chkOut.BackColor = System.Drawing.SystemColors.Control
    Me.chkOut.Checked = true
    Me.chkOut.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkOut.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOut.Location = New System.Drawing.Point(16, 64)
    Me.chkOut.Name = "chkOut"
    Me.chkOut.Size = New System.Drawing.Size(237, 18)
    Me.chkOut.TabIndex = 4
    Me.chkOut.Text = "Remuneração dos &Outros Agentes Políticos"
    Me.chkOut.UseVisualStyleBackColor = false
    '
    'chkPreVicDet
    '
    Me.chkPreVicDet.BackColor = System.Drawing.SystemColors.Control
    Me.chkPreVicDet.Checked = true
    Me.chkPreVicDet.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkPreVicDet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkPreVicDet.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkPreVicDet.Location = New System.Drawing.Point(248, 16)
    Me.chkPreVicDet.Name = "chkPreVicDet"
    Me.chkPreVicDet.Size = New System.Drawing.Size(187, 18)
    Me.chkPreVicDet.TabIndex = 1
    Me.chkPreVicDet.Text = "&Detalhamento da Remuneração"
    Me.chkPreVicDet.UseVisualStyleBackColor = false
    '
    'chkSecDet
    '
    Me.chkSecDet.BackColor = System.Drawing.SystemColors.Control
    Me.chkSecDet.Checked = true
    Me.chkSecDet.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkSecDet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkSecDet.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSecDet.Location = New System.Drawing.Point(248, 40)
    Me.chkSecDet.Name = "chkSecDet"
    Me.chkSecDet.Size = New System.Drawing.Size(187, 18)
    Me.chkSecDet.TabIndex = 3
    Me.chkSecDet.Text = "De&talhamento da Remuneração"
    Me.chkSecDet.UseVisualStyleBackColor = false
    '
    'chkOutDet
    '
    Me.chkOutDet.BackColor = System.Drawing.SystemColors.Control
    Me.chkOutDet.Checked = true
    Me.chkOutDet.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkOutDet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkOutDet.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOutDet.Location = New System.Drawing.Point(248, 64)
    Me.chkOutDet.Name = "chkOutDet"
    Me.chkOutDet.Size = New System.Drawing.Size(187, 18)
    Me.chkOutDet.TabIndex = 5
    Me.chkOutDet.Text = "Det&alhamento da Remuneração"
    Me.chkOutDet.UseVisualStyleBackColor = false
    '
    'chkPreVic
    '
    Me.chkPreVic.BackColor = System.Drawing.SystemColors.Control
    Me.chkPreVic.Checked = true
    Me.chkPreVic.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkPreVic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkPreVic.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkPreVic.Location = New System.Drawing.Point(16, 16)
    Me.chkPreVic.Name = "chkPreVic"
    Me.chkPreVic.Size = New System.Drawing.Size(227, 18)
    Me.chkPreVic.TabIndex = 0
    Me.chkPreVic.Text = "Remuneração do &Prefeito e Vice-Prefeito"
    Me.chkPreVic.UseVisualStyleBackColor = false
    '
    'fraFolder
    '
    Me.fraFolder.BackColor = System.Drawing.SystemColors.Control
    Me.fraFolder.Controls.Add(Me.txtnmPasta)
    Me.fraFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.fraFolder.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFolder.Location = New System.Drawing.Point(8, 208)
    Me.fraFolder.Name = "fraFolder"
    Me.fraFolder.Size = New System.Drawing.Size(433, 65)
    Me.fraFolder.TabIndex = 8
    Me.fraFolder.TabStop = false
    Me.fraFolder.Text = "Destino dos Arquivos"
    '
    'txtnmPasta
    '
    Me.txtnmPasta.Caption = "Pasta de destino:"
    Me.txtnmPasta.ConsiderNullAsZero = false
    Me.txtnmPasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.txtnmPasta.HelpButton = true
    Me.txtnmPasta.HelpContextID = 573004
    Me.txtnmPasta.KeyPreview = true
    Me.txtnmPasta.Location = New System.Drawing.Point(12, 24)
    Me.txtnmPasta.MaxLength = 50
    Me.txtnmPasta.Name = "txtnmPasta"
    Me.txtnmPasta.Size = New System.Drawing.Size(407, 20)
    Me.txtnmPasta.TabIndex = 8
    '
    'fraRef
    '
    Me.fraRef.BackColor = System.Drawing.SystemColors.Control
    Me.fraRef.Controls.Add(Me.mskdtCompetenciaAte)
    Me.fraRef.Controls.Add(Me.mskdtCompetenciaDe)
    Me.fraRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.fraRef.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraRef.Location = New System.Drawing.Point(8, 136)
    Me.fraRef.Name = "fraRef"
    Me.fraRef.Size = New System.Drawing.Size(433, 65)
    Me.fraRef.TabIndex = 6
    Me.fraRef.TabStop = false
    Me.fraRef.Text = "Referência"
    '
    'mskdtCompetenciaAte
    '
    Me.mskdtCompetenciaAte.Caption = "Até:"
    Me.mskdtCompetenciaAte.ConsiderNullAsZero = false
    Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.Date
    Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskdtCompetenciaAte.HelpContextID = 411002
    Me.mskdtCompetenciaAte.KeyPreview = true
    Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(232, 24)
    Me.mskdtCompetenciaAte.Mask = "DD/MM/YYYY"
    Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
    Me.mskdtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.Auto
    Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(103, 20)
    Me.mskdtCompetenciaAte.TabIndex = 7
    '
    'mskdtCompetenciaDe
    '
    Me.mskdtCompetenciaDe.Caption = "Período de Referência:"
    Me.mskdtCompetenciaDe.ConsiderNullAsZero = false
    Me.mskdtCompetenciaDe.DataType = SUControls.SUMaskDataType.Date
    Me.mskdtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskdtCompetenciaDe.HelpContextID = 411001
    Me.mskdtCompetenciaDe.KeyPreview = true
    Me.mskdtCompetenciaDe.Location = New System.Drawing.Point(24, 24)
    Me.mskdtCompetenciaDe.Mask = "DD/MM/YYYY"
    Me.mskdtCompetenciaDe.Name = "mskdtCompetenciaDe"
    Me.mskdtCompetenciaDe.Scrollbars = SUControls.SUMaskScrollbars.Auto
    Me.mskdtCompetenciaDe.Size = New System.Drawing.Size(195, 20)
    Me.mskdtCompetenciaDe.TabIndex = 6
    '
    'cmdCancelaProcesso
    '
    Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancelaProcesso.HelpContextID = 195007
    Me.cmdCancelaProcesso.Location = New System.Drawing.Point(376, 280)
    Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
    Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
    Me.cmdCancelaProcesso.TabIndex = 12
    Me.cmdCancelaProcesso.Text = "Cancela"
    Me.cmdCancelaProcesso.UseVisualStyleBackColor = false
    Me.cmdCancelaProcesso.Visible = false
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.Default = true
    SuButtonBarButton1.Enabled = false
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "G"
    SuButtonBarButton2.Picture = CType(ComponentResourceManager1.GetObject("SuButtonBarButton2.Picture"),System.Drawing.Image)
    SuButtonBarButton2.Text = "Gera"
    SuButtonBarButton3.AccessKey = "S"
    SuButtonBarButton3.Picture = CType(ComponentResourceManager1.GetObject("SuButtonBarButton3.Picture"),System.Drawing.Image)
    SuButtonBarButton3.Text = "Seleciona"
    SuButtonBarButton4.AccessKey = "L"
    SuButtonBarButton4.CausesValidation = false
    SuButtonBarButton4.Default = true
    SuButtonBarButton4.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.sbbButtonBar.KeyPreview = true
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(448, 39)
    Me.sbbButtonBar.TabIndex = 9
    '
    'pnlAviso
    '
    Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
    Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
    Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
    Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
    Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlAviso.Location = New System.Drawing.Point(8, 280)
    Me.pnlAviso.Name = "pnlAviso"
    Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
    Me.pnlAviso.Size = New System.Drawing.Size(365, 19)
    Me.pnlAviso.TabIndex = 11
    Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.pnlAviso.Visible = false
    '
    'frmSIACEGera
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(448, 308)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.Frame1)
    Me.Controls.Add(Me.fraFolder)
    Me.Controls.Add(Me.fraRef)
    Me.Controls.Add(Me.cmdCancelaProcesso)
    Me.Controls.Add(Me.pnlAviso)
    Me.HelpContextID = 317000
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(340, 306)
    Me.MaxButton = false
    Me.MDIChild = true
    Me.Name = "frmSIACEGera"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Gerar Arquivos"
    Me.Frame1.ResumeLayout(false)
    Me.fraFolder.ResumeLayout(false)
    CType(Me.txtnmPasta,System.ComponentModel.ISupportInitialize).EndInit
    Me.fraRef.ResumeLayout(false)
    CType(Me.mskdtCompetenciaAte,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskdtCompetenciaDe,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkSec As SUControls.SUCheckBox
    Public WithEvents chkOut As SUControls.SUCheckBox
    Public WithEvents chkPreVicDet As SUControls.SUCheckBox
    Public WithEvents chkSecDet As SUControls.SUCheckBox
    Public WithEvents chkOutDet As SUControls.SUCheckBox
    Public WithEvents chkPreVic As SUControls.SUCheckBox
    Public WithEvents fraFolder As SUControls.SUFrame
    Public WithEvents txtnmPasta As SUControls.SUMask
    Public WithEvents fraRef As SUControls.SUFrame
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask
    Public WithEvents mskdtCompetenciaDe As SUControls.SUMask
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
