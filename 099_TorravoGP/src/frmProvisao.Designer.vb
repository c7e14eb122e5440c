<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProvisao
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProvisao))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.chkProvisaoFerias = New SUControls.SUCheckBox()
        Me.chkProvisao13 = New SUControls.SUCheckBox()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskdtAte = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlExecucao = New SUControls.SUSSPanel()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(504, 128)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 20)
        Me.cmdCancela.TabIndex = 6
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "C&ancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'chkProvisaoFerias
        '
        Me.chkProvisaoFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkProvisaoFerias.Checked = True
        Me.chkProvisaoFerias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProvisaoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProvisaoFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProvisaoFerias.Location = New System.Drawing.Point(171, 96)
        Me.chkProvisaoFerias.Name = "chkProvisaoFerias"
        Me.chkProvisaoFerias.Size = New System.Drawing.Size(161, 18)
        Me.chkProvisaoFerias.TabIndex = 1
        Me.chkProvisaoFerias.Text = "Calcular Provisão de &Férias:"
        Me.chkProvisaoFerias.UseVisualStyleBackColor = False
        '
        'chkProvisao13
        '
        Me.chkProvisao13.BackColor = System.Drawing.SystemColors.Control
        Me.chkProvisao13.Checked = True
        Me.chkProvisao13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProvisao13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProvisao13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProvisao13.Location = New System.Drawing.Point(171, 75)
        Me.chkProvisao13.Name = "chkProvisao13"
        Me.chkProvisao13.Size = New System.Drawing.Size(247, 18)
        Me.chkProvisao13.TabIndex = 0
        Me.chkProvisao13.Text = "Calcular Provisão do &Décimo Terceiro Salário:"
        Me.chkProvisao13.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.TipoData
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(163, 45)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Sem
        Me.mskDtDe.Size = New System.Drawing.Size(87, 20)
        Me.mskDtDe.TabIndex = 3
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.TipoData
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(267, 45)
        Me.mskdtAte.Mask = "MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.Sem
        Me.mskdtAte.Size = New System.Drawing.Size(89, 20)
        Me.mskdtAte.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Calcula"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(563, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'pnlExecucao
        '
        Me.pnlExecucao.Alignment = Global.VBLibrary.Threed.Constants_Alignment.ssCaptionAlignmentCenter
        Me.pnlExecucao.BackColor = System.Drawing.Color.Blue
        Me.pnlExecucao.BackStyle = Global.VBLibrary.Threed.Constants_BackStyle.ssBackStyleOpaque
        Me.pnlExecucao.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlExecucao.FloodType = Global.VBLibrary.Threed.Constants_FloodType.ssFloodNone
        Me.pnlExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlExecucao.ForeColor = System.Drawing.Color.White
        Me.pnlExecucao.Location = New System.Drawing.Point(4, 130)
        Me.pnlExecucao.Name = "pnlExecucao"
        Me.pnlExecucao.PictureBackgroundStyle = Global.VBLibrary.Threed.Constants_PictureBackgroundStyle.sspbsTiled
        Me.pnlExecucao.Size = New System.Drawing.Size(501, 16)
        Me.pnlExecucao.TabIndex = 2
        Me.pnlExecucao.Text = "Aguarde gerando Arquivo..."
        Me.pnlExecucao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlExecucao.Visible = False
        '
        'frmProvisao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(563, 172)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.chkProvisaoFerias)
        Me.Controls.Add(Me.chkProvisao13)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.pnlExecucao)
        Me.HelpContextID = 477000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(340, 468)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProvisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cálculo da Provisão"
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents chkProvisaoFerias As SUControls.SUCheckBox
    Public WithEvents chkProvisao13 As SUControls.SUCheckBox
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlExecucao As SUControls.SUSSPanel
End Class
