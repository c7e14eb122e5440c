<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramaEspecifico
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgramaEspecifico))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.chkSistema = New SUControls.SUCheckBox()
        Me.txtParametro = New SUControls.SUMask()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.cmdProximoProgramaEspecifico = New SUControls.SUFocusButton()
        Me.cmdProgramaEspecificoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroProgramaEspecifico = New SUControls.SUFocusButton()
        Me.cmdUltimoProgramaEspecifico = New SUControls.SUFocusButton()
        Me.mskcdProgramaEspecifico = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsProgramaEspecifico = New SUControls.SUMask()
        Me.lblComum_001 = New SUControls.SULabel()
        CType(Me.txtParametro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProgramaEspecifico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsProgramaEspecifico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'chkSistema
        '
        Me.chkSistema.BackColor = System.Drawing.SystemColors.Control
        Me.chkSistema.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSistema.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSistema.Location = New System.Drawing.Point(56, 164)
        Me.chkSistema.Name = "chkSistema"
        Me.chkSistema.Size = New System.Drawing.Size(70, 21)
        Me.chkSistema.TabIndex = 8
        Me.chkSistema.Text = "Siste&ma:"
        Me.chkSistema.UseVisualStyleBackColor = False
        '
        'txtParametro
        '
        Me.txtParametro.Caption = "Parâmetro:"
        Me.txtParametro.ConsiderNullAsZero = False
        Me.txtParametro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParametro.KeyPreview = True
        Me.txtParametro.Location = New System.Drawing.Point(52, 137)
        Me.txtParametro.MaxLength = 255
        Me.txtParametro.Name = "txtParametro"
        Me.txtParametro.Size = New System.Drawing.Size(374, 20)
        Me.txtParametro.TabIndex = 7
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(112, 106)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(333, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 6
        '
        'cmdProximoProgramaEspecifico
        '
        Me.cmdProximoProgramaEspecifico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoProgramaEspecifico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoProgramaEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoProgramaEspecifico.Image = CType(resources.GetObject("cmdProximoProgramaEspecifico.Image"), System.Drawing.Image)
        Me.cmdProximoProgramaEspecifico.Location = New System.Drawing.Point(195, 48)
        Me.cmdProximoProgramaEspecifico.Name = "cmdProximoProgramaEspecifico"
        Me.cmdProximoProgramaEspecifico.Picture = CType(resources.GetObject("cmdProximoProgramaEspecifico.Picture"), System.Drawing.Image)
        Me.cmdProximoProgramaEspecifico.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoProgramaEspecifico.Style = VBLibrary.VBRUN.ButtonConstants.vbbsGraphical
        Me.cmdProximoProgramaEspecifico.TabIndex = 3
        Me.cmdProximoProgramaEspecifico.TabStop = False
        Me.cmdProximoProgramaEspecifico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoProgramaEspecifico.UseVisualStyleBackColor = False
        '
        'cmdProgramaEspecificoAnterior
        '
        Me.cmdProgramaEspecificoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProgramaEspecificoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProgramaEspecificoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProgramaEspecificoAnterior.Image = CType(resources.GetObject("cmdProgramaEspecificoAnterior.Image"), System.Drawing.Image)
        Me.cmdProgramaEspecificoAnterior.Location = New System.Drawing.Point(179, 48)
        Me.cmdProgramaEspecificoAnterior.Name = "cmdProgramaEspecificoAnterior"
        Me.cmdProgramaEspecificoAnterior.Picture = CType(resources.GetObject("cmdProgramaEspecificoAnterior.Picture"), System.Drawing.Image)
        Me.cmdProgramaEspecificoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdProgramaEspecificoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbbsGraphical
        Me.cmdProgramaEspecificoAnterior.TabIndex = 2
        Me.cmdProgramaEspecificoAnterior.TabStop = False
        Me.cmdProgramaEspecificoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProgramaEspecificoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroProgramaEspecifico
        '
        Me.cmdPrimeiroProgramaEspecifico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroProgramaEspecifico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroProgramaEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroProgramaEspecifico.Image = CType(resources.GetObject("cmdPrimeiroProgramaEspecifico.Image"), System.Drawing.Image)
        Me.cmdPrimeiroProgramaEspecifico.Location = New System.Drawing.Point(163, 48)
        Me.cmdPrimeiroProgramaEspecifico.Name = "cmdPrimeiroProgramaEspecifico"
        Me.cmdPrimeiroProgramaEspecifico.Picture = CType(resources.GetObject("cmdPrimeiroProgramaEspecifico.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroProgramaEspecifico.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroProgramaEspecifico.Style = VBLibrary.VBRUN.ButtonConstants.vbbsGraphical
        Me.cmdPrimeiroProgramaEspecifico.TabIndex = 1
        Me.cmdPrimeiroProgramaEspecifico.TabStop = False
        Me.cmdPrimeiroProgramaEspecifico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroProgramaEspecifico.UseVisualStyleBackColor = False
        '
        'cmdUltimoProgramaEspecifico
        '
        Me.cmdUltimoProgramaEspecifico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoProgramaEspecifico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoProgramaEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoProgramaEspecifico.Image = CType(resources.GetObject("cmdUltimoProgramaEspecifico.Image"), System.Drawing.Image)
        Me.cmdUltimoProgramaEspecifico.Location = New System.Drawing.Point(212, 48)
        Me.cmdUltimoProgramaEspecifico.Name = "cmdUltimoProgramaEspecifico"
        Me.cmdUltimoProgramaEspecifico.Picture = CType(resources.GetObject("cmdUltimoProgramaEspecifico.Picture"), System.Drawing.Image)
        Me.cmdUltimoProgramaEspecifico.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoProgramaEspecifico.Style = VBLibrary.VBRUN.ButtonConstants.vbbsGraphical
        Me.cmdUltimoProgramaEspecifico.TabIndex = 4
        Me.cmdUltimoProgramaEspecifico.TabStop = False
        Me.cmdUltimoProgramaEspecifico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoProgramaEspecifico.UseVisualStyleBackColor = False
        '
        'mskcdProgramaEspecifico
        '
        Me.mskcdProgramaEspecifico.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdProgramaEspecifico.Caption = "Código:"
        Me.mskcdProgramaEspecifico.ConsiderNullAsZero = False
        Me.mskcdProgramaEspecifico.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdProgramaEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProgramaEspecifico.HelpButton = True
        Me.mskcdProgramaEspecifico.KeyPreview = True
        Me.mskcdProgramaEspecifico.Location = New System.Drawing.Point(68, 48)
        Me.mskcdProgramaEspecifico.Mask = "###"
        Me.mskcdProgramaEspecifico.Name = "mskcdProgramaEspecifico"
        Me.mskcdProgramaEspecifico.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdProgramaEspecifico.Size = New System.Drawing.Size(96, 20)
        Me.mskcdProgramaEspecifico.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "G"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Grava"
        SuButtonBarButton1.AccessKey = "E"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Exclui"
        SuButtonBarButton2.AccessKey = "X"
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Executa"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(487, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'txtdsProgramaEspecifico
        '
        Me.txtdsProgramaEspecifico.Caption = "Descrição:"
        Me.txtdsProgramaEspecifico.ConsiderNullAsZero = False
        Me.txtdsProgramaEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProgramaEspecifico.KeyPreview = True
        Me.txtdsProgramaEspecifico.Location = New System.Drawing.Point(52, 78)
        Me.txtdsProgramaEspecifico.MaxLength = 50
        Me.txtdsProgramaEspecifico.Name = "txtdsProgramaEspecifico"
        Me.txtdsProgramaEspecifico.Size = New System.Drawing.Size(374, 20)
        Me.txtdsProgramaEspecifico.TabIndex = 5
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(33, 109)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(77, 17)
        Me.lblComum_001.TabIndex = 9
        Me.lblComum_001.Text = "Executável:"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmProgramaEspecifico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(487, 194)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkSistema)
        Me.Controls.Add(Me.txtParametro)
        Me.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.Controls.Add(Me.cmdProximoProgramaEspecifico)
        Me.Controls.Add(Me.cmdProgramaEspecificoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroProgramaEspecifico)
        Me.Controls.Add(Me.cmdUltimoProgramaEspecifico)
        Me.Controls.Add(Me.mskcdProgramaEspecifico)
        Me.Controls.Add(Me.txtdsProgramaEspecifico)
        Me.Controls.Add(Me.lblComum_001)
        Me.HelpContextID = 112410
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(166, 521)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgramaEspecifico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasC"
        Me.Text = "Programa Específico"
        CType(Me.txtParametro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProgramaEspecifico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsProgramaEspecifico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents chkSistema As SUControls.SUCheckBox
    Public WithEvents txtParametro As SUControls.SUMask
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents cmdProximoProgramaEspecifico As SUControls.SUFocusButton
    Public WithEvents cmdProgramaEspecificoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroProgramaEspecifico As SUControls.SUFocusButton
    Public WithEvents cmdUltimoProgramaEspecifico As SUControls.SUFocusButton
    Public WithEvents mskcdProgramaEspecifico As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsProgramaEspecifico As SUControls.SUMask
    Public WithEvents lblComum_001 As SUControls.SULabel
End Class
