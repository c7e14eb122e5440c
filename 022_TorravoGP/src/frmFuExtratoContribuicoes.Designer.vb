<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuExtratoContribuicoes
#Region "Windows Form Designer generated code "
	
    Public fraDadosGeracao As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.fraDadosGeracao = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Me.fraDadosGeracao_001})
        Me.ObjectIsInitializing = False
    End Sub
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Public WithEvents fraDadosGeracao_001 As SUControls.SUFrame
    Public WithEvents mskDtMov As SUControls.SUMask
    Public WithEvents mskcdFundoPrevidencia As SUControls.SUMask
    Public WithEvents lblTpFundo As SUControls.SULabel
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFuExtratoContribuicoes))
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraDadosGeracao_001 = New SUControls.SUFrame
        Me.mskDtMov = New SUControls.SUMask
        Me.mskcdFundoPrevidencia = New SUControls.SUMask
        Me.lblTpFundo = New SUControls.SULabel
        Me.cmd = New SUControls.SUCommonDialog
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraDadosGeracao_001.SuspendLayout()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDadosGeracao_001
        '
        Me.fraDadosGeracao_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosGeracao_001.Controls.Add(Me.mskDtMov)
        Me.fraDadosGeracao_001.Controls.Add(Me.mskcdFundoPrevidencia)
        Me.fraDadosGeracao_001.Controls.Add(Me.lblTpFundo)
        Me.fraDadosGeracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosGeracao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosGeracao_001.Location = New System.Drawing.Point(4, 37)
        Me.fraDadosGeracao_001.Name = "fraDadosGeracao_001"
        Me.fraDadosGeracao_001.Size = New System.Drawing.Size(401, 80)
        Me.fraDadosGeracao_001.TabIndex = 3
        Me.fraDadosGeracao_001.TabStop = False
        Me.fraDadosGeracao_001.Text = "Dados para Geração"
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Ano Referência:"
        Me.mskDtMov.ConsiderNullAsZero = False
        Me.mskDtMov.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskDtMov.Enabled = False
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.KeyPreview = True
        Me.mskDtMov.Location = New System.Drawing.Point(39, 23)
        Me.mskDtMov.Mask = "####"
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.SUHorizontal
        Me.mskDtMov.Size = New System.Drawing.Size(128, 20)
        Me.mskDtMov.TabIndex = 4
        '
        'mskcdFundoPrevidencia
        '
        Me.mskcdFundoPrevidencia.Caption = "Fundo de Previdência:"
        Me.mskcdFundoPrevidencia.ConsiderNullAsZero = False
        Me.mskcdFundoPrevidencia.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundoPrevidencia.HelpButton = True
        Me.mskcdFundoPrevidencia.KeyPreview = True
        Me.mskcdFundoPrevidencia.Location = New System.Drawing.Point(11, 48)
        Me.mskcdFundoPrevidencia.Mask = "###0"
        Me.mskcdFundoPrevidencia.Name = "mskcdFundoPrevidencia"
        Me.mskcdFundoPrevidencia.Scrollbars = SUControls.SUMaskScrollbars.SUHorizontal
        Me.mskcdFundoPrevidencia.Size = New System.Drawing.Size(172, 20)
        Me.mskcdFundoPrevidencia.TabIndex = 5
        '
        'lblTpFundo
        '
        Me.lblTpFundo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTpFundo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpFundo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpFundo.Location = New System.Drawing.Point(186, 50)
        Me.lblTpFundo.Name = "lblTpFundo"
        Me.lblTpFundo.Size = New System.Drawing.Size(175, 13)
        Me.lblTpFundo.TabIndex = 6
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
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(303, 126)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 0
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vb3DFlat
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(32, 125)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3PictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(270, 21)
        Me.pnlAviso.TabIndex = 1
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton7.AccessKey = "I"
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Text = "Imprime"
        SuButtonBarButton8.AccessKey = "S"
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton8.Text = "Seleciona"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(408, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmFuExtratoContribuicoes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(408, 158)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDadosGeracao_001)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.HelpContextID = 112211
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(212, 297)
        Me.MDIChild = True
        Me.Name = "frmFuExtratoContribuicoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Extrato Contribuições"
        Me.fraDadosGeracao_001.ResumeLayout(False)
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
