<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCMGControleEnvioSICOM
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCMGControleEnvioSICOM))
        Me.chkRemessaEnviada = New SUControls.SUCheckBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdUltimaCompetencia = New SUControls.SUFocusButton()
        Me.cmdPrimeiraCompetencia = New SUControls.SUFocusButton()
        Me.cmdCompetenciaAnterior = New SUControls.SUFocusButton()
        Me.cmdProximaCompetencia = New SUControls.SUFocusButton()
        Me.lblDataGeracao = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkRemessaEnviada
        '
        Me.chkRemessaEnviada.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemessaEnviada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemessaEnviada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemessaEnviada.Location = New System.Drawing.Point(26, 74)
        Me.chkRemessaEnviada.Name = "chkRemessaEnviada"
        Me.chkRemessaEnviada.Size = New System.Drawing.Size(119, 18)
        Me.chkRemessaEnviada.TabIndex = 1
        Me.chkRemessaEnviada.Text = "&Remessa Enviada"
        Me.chkRemessaEnviada.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(26, 48)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtCompetencia.Size = New System.Drawing.Size(153, 20)
        Me.mskdtCompetencia.TabIndex = 0
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.Anterior
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(454, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'cmdUltimaCompetencia
        '
        Me.cmdUltimaCompetencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaCompetencia.Image = CType(resources.GetObject("cmdUltimaCompetencia.Image"), System.Drawing.Image)
        Me.cmdUltimaCompetencia.Location = New System.Drawing.Point(231, 48)
        Me.cmdUltimaCompetencia.Name = "cmdUltimaCompetencia"
        Me.cmdUltimaCompetencia.Picture = CType(resources.GetObject("cmdUltimaCompetencia.Picture"), System.Drawing.Image)
        Me.cmdUltimaCompetencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaCompetencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaCompetencia.TabIndex = 5
        Me.cmdUltimaCompetencia.TabStop = False
        Me.cmdUltimaCompetencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaCompetencia.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraCompetencia
        '
        Me.cmdPrimeiraCompetencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraCompetencia.Image = CType(resources.GetObject("cmdPrimeiraCompetencia.Image"), System.Drawing.Image)
        Me.cmdPrimeiraCompetencia.Location = New System.Drawing.Point(180, 48)
        Me.cmdPrimeiraCompetencia.Name = "cmdPrimeiraCompetencia"
        Me.cmdPrimeiraCompetencia.Picture = CType(resources.GetObject("cmdPrimeiraCompetencia.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraCompetencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraCompetencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraCompetencia.TabIndex = 6
        Me.cmdPrimeiraCompetencia.TabStop = False
        Me.cmdPrimeiraCompetencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraCompetencia.UseVisualStyleBackColor = False
        '
        'cmdCompetenciaAnterior
        '
        Me.cmdCompetenciaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCompetenciaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCompetenciaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCompetenciaAnterior.Image = CType(resources.GetObject("cmdCompetenciaAnterior.Image"), System.Drawing.Image)
        Me.cmdCompetenciaAnterior.Location = New System.Drawing.Point(197, 48)
        Me.cmdCompetenciaAnterior.Name = "cmdCompetenciaAnterior"
        Me.cmdCompetenciaAnterior.Picture = CType(resources.GetObject("cmdCompetenciaAnterior.Picture"), System.Drawing.Image)
        Me.cmdCompetenciaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCompetenciaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCompetenciaAnterior.TabIndex = 7
        Me.cmdCompetenciaAnterior.TabStop = False
        Me.cmdCompetenciaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCompetenciaAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximaCompetencia
        '
        Me.cmdProximaCompetencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaCompetencia.Image = CType(resources.GetObject("cmdProximaCompetencia.Image"), System.Drawing.Image)
        Me.cmdProximaCompetencia.Location = New System.Drawing.Point(214, 48)
        Me.cmdProximaCompetencia.Name = "cmdProximaCompetencia"
        Me.cmdProximaCompetencia.Picture = CType(resources.GetObject("cmdProximaCompetencia.Picture"), System.Drawing.Image)
        Me.cmdProximaCompetencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaCompetencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaCompetencia.TabIndex = 8
        Me.cmdProximaCompetencia.TabStop = False
        Me.cmdProximaCompetencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaCompetencia.UseVisualStyleBackColor = False
        '
        'lblDataGeracao
        '
        Me.lblDataGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataGeracao.Location = New System.Drawing.Point(90, 98)
        Me.lblDataGeracao.Name = "lblDataGeracao"
        Me.lblDataGeracao.Size = New System.Drawing.Size(93, 13)
        Me.lblDataGeracao.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Gerado em:"
        '
        'frmTCMGControleEnvioSICOM
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(454, 125)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkRemessaEnviada)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.cmdUltimaCompetencia)
        Me.Controls.Add(Me.cmdPrimeiraCompetencia)
        Me.Controls.Add(Me.cmdCompetenciaAnterior)
        Me.Controls.Add(Me.cmdProximaCompetencia)
        Me.Controls.Add(Me.lblDataGeracao)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 901000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(413, 144)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMGControleEnvioSICOM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Controle de Envio para SICOM"
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkRemessaEnviada As SUControls.SUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdUltimaCompetencia As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraCompetencia As SUControls.SUFocusButton
    Public WithEvents cmdCompetenciaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximaCompetencia As SUControls.SUFocusButton
    Public WithEvents lblDataGeracao As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
