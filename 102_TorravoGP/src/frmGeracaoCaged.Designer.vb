<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoCaged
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
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoCaged))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraTpGeracao = New SUControls.SUFrame
        Me.optData = New SUControls.SUOptionButton
        Me.optCompetencia = New SUControls.SUOptionButton
        Me.mskdtMovimento = New SUControls.SUMask
        Me.mskData = New SUControls.SUMask
        Me.txtNmArquivo = New SUControls.SUMask
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog
        Me.pnlProgresso = New SUControls.SUSSPanel
        Me.pnlProcesso = New SUControls.SUSSPanel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblTotalGerado = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.lblmsgAgrupada = New SUControls.SULabel
        Me.fraTpGeracao.SuspendLayout()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraTpGeracao
        '
        Me.fraTpGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.fraTpGeracao.Controls.Add(Me.optData)
        Me.fraTpGeracao.Controls.Add(Me.optCompetencia)
        Me.fraTpGeracao.Controls.Add(Me.mskdtMovimento)
        Me.fraTpGeracao.Controls.Add(Me.mskData)
        Me.fraTpGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTpGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTpGeracao.Location = New System.Drawing.Point(12, 46)
        Me.fraTpGeracao.Name = "fraTpGeracao"
        Me.fraTpGeracao.Size = New System.Drawing.Size(463, 85)
        Me.fraTpGeracao.TabIndex = 1
        Me.fraTpGeracao.TabStop = False
        Me.fraTpGeracao.Text = "Tipo de Geração"
        '
        'optData
        '
        Me.optData.BackColor = System.Drawing.SystemColors.Control
        Me.optData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optData.Location = New System.Drawing.Point(248, 28)
        Me.optData.Name = "optData"
        Me.optData.Size = New System.Drawing.Size(63, 21)
        Me.optData.TabIndex = 3
        Me.optData.TabStop = True
        Me.optData.Text = "D&ata"
        Me.optData.UseVisualStyleBackColor = False
        '
        'optCompetencia
        '
        Me.optCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.optCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCompetencia.Location = New System.Drawing.Point(64, 26)
        Me.optCompetencia.Name = "optCompetencia"
        Me.optCompetencia.Size = New System.Drawing.Size(99, 23)
        Me.optCompetencia.TabIndex = 1
        Me.optCompetencia.TabStop = True
        Me.optCompetencia.Text = "C&ompetência"
        Me.optCompetencia.UseVisualStyleBackColor = False
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.DateDB
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(80, 54)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.sb_Vertical
        Me.mskdtMovimento.Size = New System.Drawing.Size(80, 20)
        Me.mskdtMovimento.TabIndex = 2
        '
        'mskData
        '
        Me.mskData.ConsiderNullAsZero = False
        Me.mskData.DataType = SUControls.SUMaskDataType.DateDB
        Me.mskData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskData.KeyPreview = True
        Me.mskData.Location = New System.Drawing.Point(262, 54)
        Me.mskData.Mask = "DD/MM/YYYY"
        Me.mskData.Name = "mskData"
        Me.mskData.Scrollbars = SUControls.SUMaskScrollbars.sb_Vertical
        Me.mskData.Size = New System.Drawing.Size(96, 20)
        Me.mskData.TabIndex = 4
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome do Arquivo:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(18, 141)
        Me.txtNmArquivo.MaxLength = 50
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(436, 20)
        Me.txtNmArquivo.TabIndex = 5
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProgresso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(142, 202)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssCenter
        Me.pnlProgresso.Size = New System.Drawing.Size(321, 19)
        Me.pnlProgresso.TabIndex = 6
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(7, 202)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssCenter
        Me.pnlProcesso.Size = New System.Drawing.Size(136, 19)
        Me.pnlProcesso.TabIndex = 12
        Me.pnlProcesso.Text = "Selecionando"
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "G"
        SuButtonBarButton4.Picture = CType(Resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Gera"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(482, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblTotalGerado
        '
        Me.lblTotalGerado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalGerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalGerado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalGerado.Location = New System.Drawing.Point(226, 169)
        Me.lblTotalGerado.Name = "lblTotalGerado"
        Me.lblTotalGerado.Size = New System.Drawing.Size(81, 17)
        Me.lblTotalGerado.TabIndex = 8
        Me.lblTotalGerado.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(114, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Total Reg.CAGED:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(457, 17)
        Me.Label2.TabIndex = 10
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(0, 11)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(481, 13)
        Me.lblmsgAgrupada.TabIndex = 11
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmGeracaoCaged
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(482, 230)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraTpGeracao)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.pnlProcesso)
        Me.Controls.Add(Me.lblTotalGerado)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblmsgAgrupada)
        Me.HelpContextID = 112330
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(108, 87)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoCaged"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração Arquivo Caged"
        Me.fraTpGeracao.ResumeLayout(False)
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraTpGeracao As SUControls.SUFrame
    Public WithEvents optData As SUControls.SUOptionButton
    Public WithEvents optCompetencia As SUControls.SUOptionButton
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents mskData As SUControls.SUMask
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblTotalGerado As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
End Class
