<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParamLeiComp17320
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        'This call is required by the Windows Form Designer.
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParamLeiComp17320))
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskDtFim = New SUControls.SUMask
        Me.mskDtInicio = New SUControls.SUMask
        Me.trgTipoFaixas = New SUControls.SUGrid
        Me.btnDesfazerHistoricoSalarial = New SUControls.SUFocuslessButton
        Me.btnGerarProrrogacaoATS = New SUControls.SUFocuslessButton
        Me.SuFrame1 = New SUControls.SUFrame
        Me.suTabLeiComplementar = New SUControls.SUSSTab
        Me.tabProgressaoFaixaSalarial = New System.Windows.Forms.TabPage
        Me.lblDtHistSal = New SUControls.SULabel
        Me.chkSuspenderProgressaoFaixaSalarial = New SUControls.SUCheckBox
        Me.tabFaixasBeneficiosTempoServico = New System.Windows.Forms.TabPage
        Me.lblDataPeriodoExecutado = New SUControls.SULabel
        Me.lblDtSuspensaoBeneficioTempoServico = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgTipoFaixas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        CType(Me.suTabLeiComplementar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.suTabLeiComplementar.SuspendLayout()
        Me.tabProgressaoFaixaSalarial.SuspendLayout()
        Me.tabFaixasBeneficiosTempoServico.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button2.AccessKey = "E"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Enabled = False
        sbbButtonBar_Button2.Text = "Exclui"
        sbbButtonBar_Button2.Visible = False
        sbbButtonBar_Button3.AccessKey = "I"
        sbbButtonBar_Button3.Default = True
        sbbButtonBar_Button3.Text = "Imprime"
        sbbButtonBar_Button4.AccessKey = "L"
        sbbButtonBar_Button4.CausesValidation = False
        sbbButtonBar_Button4.Default = True
        sbbButtonBar_Button4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(523, 34)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Até:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtFim.Enabled = False
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.HelpButton = True
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(157, 19)
        Me.mskDtFim.Mask = "DD/MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtFim.Size = New System.Drawing.Size(128, 20)
        Me.mskDtFim.TabIndex = 2
        Me.mskDtFim.Version = SUControls.SUMaskButton.CalendarCombo
        '
        'mskDtInicio
        '
        Me.mskDtInicio.Caption = "De:"
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.HelpButton = True
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(12, 19)
        Me.mskDtInicio.Mask = "DD/MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtInicio.Size = New System.Drawing.Size(128, 20)
        Me.mskDtInicio.TabIndex = 1
        Me.mskDtInicio.Version = SUControls.SUMaskButton.CalendarCombo
        '
        'trgTipoFaixas
        '
        Me.trgTipoFaixas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgTipoFaixas.AutoRedraw = True
        Me.trgTipoFaixas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTipoFaixas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipoFaixas.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.Length = 6
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.Width = 40
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgTipoFaixas.Layouts.Add(SUGridLayout1)
        Me.trgTipoFaixas.LineInsertType = SUControls.SUGridLineInsertType.Line
        Me.trgTipoFaixas.Location = New System.Drawing.Point(1, 1)
        Me.trgTipoFaixas.Name = "trgTipoFaixas"
        Me.trgTipoFaixas.RemoveEmptyRowOnExit = True
        Me.trgTipoFaixas.Size = New System.Drawing.Size(499, 232)
        Me.trgTipoFaixas.TabIndex = 4
        '
        'btnDesfazerHistoricoSalarial
        '
        Me.btnDesfazerHistoricoSalarial.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDesfazerHistoricoSalarial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDesfazerHistoricoSalarial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDesfazerHistoricoSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDesfazerHistoricoSalarial.Image = CType(resources.GetObject("btnDesfazerHistoricoSalarial.Image"), System.Drawing.Image)
        Me.btnDesfazerHistoricoSalarial.Location = New System.Drawing.Point(268, 6)
        Me.btnDesfazerHistoricoSalarial.Name = "btnDesfazerHistoricoSalarial"
        Me.btnDesfazerHistoricoSalarial.Picture = CType(resources.GetObject("btnDesfazerHistoricoSalarial.Picture"), System.Drawing.Image)
        Me.btnDesfazerHistoricoSalarial.Size = New System.Drawing.Size(168, 26)
        Me.btnDesfazerHistoricoSalarial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnDesfazerHistoricoSalarial.TabIndex = 43
        Me.btnDesfazerHistoricoSalarial.Text = "Desfazer Histórico Salarial"
        Me.btnDesfazerHistoricoSalarial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDesfazerHistoricoSalarial.UseVisualStyleBackColor = False
        '
        'btnGerarProrrogacaoATS
        '
        Me.btnGerarProrrogacaoATS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGerarProrrogacaoATS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnGerarProrrogacaoATS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGerarProrrogacaoATS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGerarProrrogacaoATS.Image = CType(resources.GetObject("btnGerarProrrogacaoATS.Image"), System.Drawing.Image)
        Me.btnGerarProrrogacaoATS.Location = New System.Drawing.Point(1, 239)
        Me.btnGerarProrrogacaoATS.Name = "btnGerarProrrogacaoATS"
        Me.btnGerarProrrogacaoATS.Picture = CType(resources.GetObject("btnGerarProrrogacaoATS.Picture"), System.Drawing.Image)
        Me.btnGerarProrrogacaoATS.Size = New System.Drawing.Size(316, 26)
        Me.btnGerarProrrogacaoATS.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnGerarProrrogacaoATS.TabIndex = 44
        Me.btnGerarProrrogacaoATS.Text = " Gerar Suspensão de Benefício por Tempo de Serviço"
        Me.btnGerarProrrogacaoATS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGerarProrrogacaoATS.UseVisualStyleBackColor = False
        '
        'SuFrame1
        '
        Me.SuFrame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.mskDtFim)
        Me.SuFrame1.Controls.Add(Me.mskDtInicio)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(9, 53)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(509, 48)
        Me.SuFrame1.TabIndex = 0
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Período de suspensão da Lei Complementar 173/20:"
        '
        'suTabLeiComplementar
        '
        Me.suTabLeiComplementar.Controls.Add(Me.tabProgressaoFaixaSalarial)
        Me.suTabLeiComplementar.Controls.Add(Me.tabFaixasBeneficiosTempoServico)
        Me.suTabLeiComplementar.Location = New System.Drawing.Point(9, 107)
        Me.suTabLeiComplementar.Name = "suTabLeiComplementar"
        Me.suTabLeiComplementar.SelectedIndex = 0
        Me.suTabLeiComplementar.Size = New System.Drawing.Size(509, 297)
        Me.suTabLeiComplementar.Tab = CType(0, Short)
        Me.suTabLeiComplementar.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.suTabLeiComplementar.TabIndex = 5
        Me.suTabLeiComplementar.TabMaxWidth = 0.0!
        '
        'tabProgressaoFaixaSalarial
        '
        Me.tabProgressaoFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.lblDtHistSal)
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.chkSuspenderProgressaoFaixaSalarial)
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.btnDesfazerHistoricoSalarial)
        Me.tabProgressaoFaixaSalarial.Location = New System.Drawing.Point(4, 22)
        Me.tabProgressaoFaixaSalarial.Name = "tabProgressaoFaixaSalarial"
        Me.tabProgressaoFaixaSalarial.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProgressaoFaixaSalarial.Size = New System.Drawing.Size(501, 271)
        Me.tabProgressaoFaixaSalarial.TabIndex = 0
        Me.tabProgressaoFaixaSalarial.Text = "Progressão de Faixa Salarial (Automático)"
        '
        'lblDtHistSal
        '
        Me.lblDtHistSal.ForeColor = System.Drawing.Color.Maroon
        Me.lblDtHistSal.Location = New System.Drawing.Point(292, 35)
        Me.lblDtHistSal.Name = "lblDtHistSal"
        Me.lblDtHistSal.Size = New System.Drawing.Size(193, 23)
        Me.lblDtHistSal.TabIndex = 66
        Me.lblDtHistSal.Text = "Não executado"
        '
        'chkSuspenderProgressaoFaixaSalarial
        '
        Me.chkSuspenderProgressaoFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuspenderProgressaoFaixaSalarial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuspenderProgressaoFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuspenderProgressaoFaixaSalarial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuspenderProgressaoFaixaSalarial.Location = New System.Drawing.Point(8, 10)
        Me.chkSuspenderProgressaoFaixaSalarial.Name = "chkSuspenderProgressaoFaixaSalarial"
        Me.chkSuspenderProgressaoFaixaSalarial.Size = New System.Drawing.Size(221, 18)
        Me.chkSuspenderProgressaoFaixaSalarial.TabIndex = 65
        Me.chkSuspenderProgressaoFaixaSalarial.Text = "Suspender Progressão de Faixa Salarial:"
        Me.chkSuspenderProgressaoFaixaSalarial.UseVisualStyleBackColor = False
        '
        'tabFaixasBeneficiosTempoServico
        '
        Me.tabFaixasBeneficiosTempoServico.BackColor = System.Drawing.SystemColors.Control
        Me.tabFaixasBeneficiosTempoServico.Controls.Add(Me.lblDataPeriodoExecutado)
        Me.tabFaixasBeneficiosTempoServico.Controls.Add(Me.lblDtSuspensaoBeneficioTempoServico)
        Me.tabFaixasBeneficiosTempoServico.Controls.Add(Me.trgTipoFaixas)
        Me.tabFaixasBeneficiosTempoServico.Controls.Add(Me.btnGerarProrrogacaoATS)
        Me.tabFaixasBeneficiosTempoServico.Location = New System.Drawing.Point(4, 22)
        Me.tabFaixasBeneficiosTempoServico.Name = "tabFaixasBeneficiosTempoServico"
        Me.tabFaixasBeneficiosTempoServico.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFaixasBeneficiosTempoServico.Size = New System.Drawing.Size(501, 271)
        Me.tabFaixasBeneficiosTempoServico.TabIndex = 1
        Me.tabFaixasBeneficiosTempoServico.Text = "Faixas de Benefícios por Tempo de Serviço"
        '
        'lblDataPeriodoExecutado
        '
        Me.lblDataPeriodoExecutado.ForeColor = System.Drawing.Color.Maroon
        Me.lblDataPeriodoExecutado.Location = New System.Drawing.Point(300, 252)
        Me.lblDataPeriodoExecutado.Name = "lblDataPeriodoExecutado"
        Me.lblDataPeriodoExecutado.Size = New System.Drawing.Size(209, 15)
        Me.lblDataPeriodoExecutado.TabIndex = 68
        '
        'lblDtSuspensaoBeneficioTempoServico
        '
        Me.lblDtSuspensaoBeneficioTempoServico.ForeColor = System.Drawing.Color.Maroon
        Me.lblDtSuspensaoBeneficioTempoServico.Location = New System.Drawing.Point(299, 239)
        Me.lblDtSuspensaoBeneficioTempoServico.Name = "lblDtSuspensaoBeneficioTempoServico"
        Me.lblDtSuspensaoBeneficioTempoServico.Size = New System.Drawing.Size(189, 15)
        Me.lblDtSuspensaoBeneficioTempoServico.TabIndex = 67
        Me.lblDtSuspensaoBeneficioTempoServico.Text = "Não executado"
        '
        'frmParamLeiComp17320
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(526, 416)
        Me.Controls.Add(Me.suTabLeiComplementar)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 28000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(477, 114)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParamLeiComp17320"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lei Complementar 173/20"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgTipoFaixas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        CType(Me.suTabLeiComplementar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.suTabLeiComplementar.ResumeLayout(False)
        Me.tabProgressaoFaixaSalarial.ResumeLayout(False)
        Me.tabFaixasBeneficiosTempoServico.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents mskDtInicio As SUControls.SUMask
    Public WithEvents trgTipoFaixas As SUControls.SUGrid
    Public WithEvents btnDesfazerHistoricoSalarial As SUControls.SUFocuslessButton
    Public WithEvents btnGerarProrrogacaoATS As SUControls.SUFocuslessButton
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Friend WithEvents suTabLeiComplementar As SUControls.SUSSTab
    Friend WithEvents tabProgressaoFaixaSalarial As System.Windows.Forms.TabPage
    Friend WithEvents tabFaixasBeneficiosTempoServico As System.Windows.Forms.TabPage
    Public WithEvents chkSuspenderProgressaoFaixaSalarial As SUControls.SUCheckBox
    Friend WithEvents lblDtHistSal As SUControls.SULabel
    Friend WithEvents lblDtSuspensaoBeneficioTempoServico As SUControls.SULabel
    Friend WithEvents lblDataPeriodoExecutado As SUControls.SULabel
End Class
