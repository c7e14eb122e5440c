<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPeriodoTransporte
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Necessário ao Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique utilizando o editor de códigos.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPeriodoTransporte))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtInicioPeriodo = New SUControls.SUMask()
        Me.mskDtFimPeriodo = New SUControls.SUMask()
        Me.mskDtRefPeriodo = New SUControls.SUMask()
        Me.mskCdPeriodoTransp = New SUControls.SUMask()
        Me.cmdUltimoPeriodo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroPeriodo = New SUControls.SUFocusButton()
        Me.cmdPeriodoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoPeriodo = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_003 = New SUControls.SULabel()
        Me.Label_002 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        CType(Me.mskDtInicioPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPeriodoTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtInicioPeriodo
        '
        Me.mskDtInicioPeriodo.Caption = "Data de Início do Período:"
        Me.mskDtInicioPeriodo.ConsiderNullAsZero = False
        Me.mskDtInicioPeriodo.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioPeriodo.HelpButton = True
        Me.mskDtInicioPeriodo.KeyPreview = True
        Me.mskDtInicioPeriodo.Location = New System.Drawing.Point(11, 103)
        Me.mskDtInicioPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtInicioPeriodo.Name = "mskDtInicioPeriodo"
        Me.mskDtInicioPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtInicioPeriodo.Size = New System.Drawing.Size(231, 20)
        Me.mskDtInicioPeriodo.TabIndex = 2
        Me.mskDtInicioPeriodo.Version = SUControls.SUMaskButton.sub1
        '
        'mskDtFimPeriodo
        '
        Me.mskDtFimPeriodo.Caption = "Data de Fim do Período:"
        Me.mskDtFimPeriodo.ConsiderNullAsZero = False
        Me.mskDtFimPeriodo.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtFimPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimPeriodo.HelpButton = True
        Me.mskDtFimPeriodo.KeyPreview = True
        Me.mskDtFimPeriodo.Location = New System.Drawing.Point(23, 125)
        Me.mskDtFimPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtFimPeriodo.Name = "mskDtFimPeriodo"
        Me.mskDtFimPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtFimPeriodo.Size = New System.Drawing.Size(219, 20)
        Me.mskDtFimPeriodo.TabIndex = 3
        Me.mskDtFimPeriodo.Version = SUControls.SUMaskButton.sub1
        '
        'mskDtRefPeriodo
        '
        Me.mskDtRefPeriodo.Caption = "Data de Referência:"
        Me.mskDtRefPeriodo.ConsiderNullAsZero = False
        Me.mskDtRefPeriodo.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtRefPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefPeriodo.HelpButton = True
        Me.mskDtRefPeriodo.KeyPreview = True
        Me.mskDtRefPeriodo.Location = New System.Drawing.Point(43, 59)
        Me.mskDtRefPeriodo.Mask = "MM/YYYY"
        Me.mskDtRefPeriodo.Name = "mskDtRefPeriodo"
        Me.mskDtRefPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtRefPeriodo.Size = New System.Drawing.Size(180, 20)
        Me.mskDtRefPeriodo.TabIndex = 0
        Me.mskDtRefPeriodo.Version = SUControls.SUMaskButton.sub1
        '
        'mskCdPeriodoTransp
        '
        Me.mskCdPeriodoTransp.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdPeriodoTransp.Caption = "Período:"
        Me.mskCdPeriodoTransp.ConsiderNullAsZero = False
        Me.mskCdPeriodoTransp.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdPeriodoTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPeriodoTransp.HelpButton = True
        Me.mskCdPeriodoTransp.KeyPreview = True
        Me.mskCdPeriodoTransp.Location = New System.Drawing.Point(95, 81)
        Me.mskCdPeriodoTransp.Mask = "#0"
        Me.mskCdPeriodoTransp.Name = "mskCdPeriodoTransp"
        Me.mskCdPeriodoTransp.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdPeriodoTransp.Size = New System.Drawing.Size(97, 20)
        Me.mskCdPeriodoTransp.TabIndex = 1
        '
        'cmdUltimoPeriodo
        '
        Me.cmdUltimoPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoPeriodo.Image = CType(resources.GetObject("cmdUltimoPeriodo.Image"), System.Drawing.Image)
        Me.cmdUltimoPeriodo.Location = New System.Drawing.Point(241, 81)
        Me.cmdUltimoPeriodo.Name = "cmdUltimoPeriodo"
        Me.cmdUltimoPeriodo.Picture = CType(resources.GetObject("cmdUltimoPeriodo.Picture"), System.Drawing.Image)
        Me.cmdUltimoPeriodo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoPeriodo.TabIndex = 4
        Me.cmdUltimoPeriodo.TabStop = False
        Me.cmdUltimoPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoPeriodo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroPeriodo
        '
        Me.cmdPrimeiroPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroPeriodo.Image = CType(resources.GetObject("cmdPrimeiroPeriodo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroPeriodo.Location = New System.Drawing.Point(193, 81)
        Me.cmdPrimeiroPeriodo.Name = "cmdPrimeiroPeriodo"
        Me.cmdPrimeiroPeriodo.Picture = CType(resources.GetObject("cmdPrimeiroPeriodo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroPeriodo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroPeriodo.TabIndex = 11
        Me.cmdPrimeiroPeriodo.TabStop = False
        Me.cmdPrimeiroPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroPeriodo.UseVisualStyleBackColor = False
        '
        'cmdPeriodoAnterior
        '
        Me.cmdPeriodoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPeriodoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPeriodoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPeriodoAnterior.Image = CType(resources.GetObject("cmdPeriodoAnterior.Image"), System.Drawing.Image)
        Me.cmdPeriodoAnterior.Location = New System.Drawing.Point(209, 81)
        Me.cmdPeriodoAnterior.Name = "cmdPeriodoAnterior"
        Me.cmdPeriodoAnterior.Picture = CType(resources.GetObject("cmdPeriodoAnterior.Picture"), System.Drawing.Image)
        Me.cmdPeriodoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPeriodoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPeriodoAnterior.TabIndex = 5
        Me.cmdPeriodoAnterior.TabStop = False
        Me.cmdPeriodoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPeriodoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoPeriodo
        '
        Me.cmdProximoPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoPeriodo.Image = CType(resources.GetObject("cmdProximoPeriodo.Image"), System.Drawing.Image)
        Me.cmdProximoPeriodo.Location = New System.Drawing.Point(225, 81)
        Me.cmdProximoPeriodo.Name = "cmdProximoPeriodo"
        Me.cmdProximoPeriodo.Picture = CType(resources.GetObject("cmdProximoPeriodo.Picture"), System.Drawing.Image)
        Me.cmdProximoPeriodo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoPeriodo.TabIndex = 6
        Me.cmdProximoPeriodo.TabStop = False
        Me.cmdProximoPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoPeriodo.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(490, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label_003
        '
        Me.Label_003.AutoSize = True
        Me.Label_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_003.Location = New System.Drawing.Point(141, 144)
        Me.Label_003.Name = "Label_003"
        Me.Label_003.Size = New System.Drawing.Size(0, 13)
        Me.Label_003.TabIndex = 8
        Me.Label_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_002
        '
        Me.Label_002.AutoSize = True
        Me.Label_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_002.Location = New System.Drawing.Point(142, 112)
        Me.Label_002.Name = "Label_002"
        Me.Label_002.Size = New System.Drawing.Size(0, 13)
        Me.Label_002.TabIndex = 9
        Me.Label_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(48, 90)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(95, 17)
        Me.Label_001.TabIndex = 10
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPeriodoTransporte
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(490, 156)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtInicioPeriodo)
        Me.Controls.Add(Me.mskDtFimPeriodo)
        Me.Controls.Add(Me.mskDtRefPeriodo)
        Me.Controls.Add(Me.mskCdPeriodoTransp)
        Me.Controls.Add(Me.cmdUltimoPeriodo)
        Me.Controls.Add(Me.cmdPrimeiroPeriodo)
        Me.Controls.Add(Me.cmdPeriodoAnterior)
        Me.Controls.Add(Me.cmdProximoPeriodo)
        Me.Controls.Add(Me.Label_003)
        Me.Controls.Add(Me.Label_002)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 11240
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(350, 336)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPeriodoTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Período do Vale Transporte"
        CType(Me.mskDtInicioPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPeriodoTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskDtInicioPeriodo As SUControls.SUMask
    Public WithEvents mskDtFimPeriodo As SUControls.SUMask
    Public WithEvents mskDtRefPeriodo As SUControls.SUMask
    Public WithEvents mskCdPeriodoTransp As SUControls.SUMask
    Public WithEvents cmdUltimoPeriodo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroPeriodo As SUControls.SUFocusButton
    Public WithEvents cmdPeriodoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoPeriodo As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_003 As SUControls.SULabel
    Public WithEvents Label_002 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
End Class
