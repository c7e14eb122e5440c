<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIXAnexoIII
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANVILIXAnexoIII))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.pbAnexo = New SUControls.SUProgressBar
        Me.fraDestinoArquivo = New SUControls.SUFrame
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.mskDestinoArquivo = New SUControls.SUMask
        Me.fraPeriodoCompetencia = New SUControls.SUFrame
        Me.mskdtCompetenciaFim = New SUControls.SUMask
        Me.mskdtCompetenciaInicio = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog
        Me.lblProgresso = New SUControls.SULabel
        Me.fraDestinoArquivo.SuspendLayout()
        CType(Me.mskDestinoArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodoCompetencia.SuspendLayout()
        CType(Me.mskdtCompetenciaFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbAnexo
        '
        Me.pbAnexo.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.pbAnexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbAnexo.Location = New System.Drawing.Point(12, 200)
        Me.pbAnexo.Name = "pbAnexo"
        Me.pbAnexo.Size = New System.Drawing.Size(443, 19)
        Me.pbAnexo.TabIndex = 7
        '
        'fraDestinoArquivo
        '
        Me.fraDestinoArquivo.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestinoArquivo.Controls.Add(Me.cmdCancelaProcesso)
        Me.fraDestinoArquivo.Controls.Add(Me.mskDestinoArquivo)
        Me.fraDestinoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestinoArquivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestinoArquivo.Location = New System.Drawing.Point(12, 128)
        Me.fraDestinoArquivo.Name = "fraDestinoArquivo"
        Me.fraDestinoArquivo.Size = New System.Drawing.Size(443, 55)
        Me.fraDestinoArquivo.TabIndex = 4
        Me.fraDestinoArquivo.TabStop = False
        Me.fraDestinoArquivo.Text = "Destino do Arquivo:"
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(372, 20)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 5
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'mskDestinoArquivo
        '
        Me.mskDestinoArquivo.BackColor = System.Drawing.SystemColors.Control
        Me.mskDestinoArquivo.ConsiderNullAsZero = False
        Me.mskDestinoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDestinoArquivo.HelpButton = True
        Me.mskDestinoArquivo.KeyPreview = True
        Me.mskDestinoArquivo.Location = New System.Drawing.Point(8, 22)
        Me.mskDestinoArquivo.Locked6 = True
        Me.mskDestinoArquivo.MaxLength = 100
        Me.mskDestinoArquivo.Name = "mskDestinoArquivo"
        Me.mskDestinoArquivo.Size = New System.Drawing.Size(357, 20)
        Me.mskDestinoArquivo.TabIndex = 6
        Me.mskDestinoArquivo.Version = SUControls.SUMaskButton.Version4
        '
        'fraPeriodoCompetencia
        '
        Me.fraPeriodoCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodoCompetencia.Controls.Add(Me.mskdtCompetenciaFim)
        Me.fraPeriodoCompetencia.Controls.Add(Me.mskdtCompetenciaInicio)
        Me.fraPeriodoCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodoCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodoCompetencia.Location = New System.Drawing.Point(12, 44)
        Me.fraPeriodoCompetencia.Name = "fraPeriodoCompetencia"
        Me.fraPeriodoCompetencia.Size = New System.Drawing.Size(443, 69)
        Me.fraPeriodoCompetencia.TabIndex = 0
        Me.fraPeriodoCompetencia.TabStop = False
        Me.fraPeriodoCompetencia.Text = "Período de Competência"
        '
        'mskdtCompetenciaFim
        '
        Me.mskdtCompetenciaFim.Caption = "Até:"
        Me.mskdtCompetenciaFim.ConsiderNullAsZero = False
        Me.mskdtCompetenciaFim.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetenciaFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaFim.HelpContextID = 205010
        Me.mskdtCompetenciaFim.KeyPreview = True
        Me.mskdtCompetenciaFim.Location = New System.Drawing.Point(270, 32)
        Me.mskdtCompetenciaFim.Mask = "MM/YYYY"
        Me.mskdtCompetenciaFim.Name = "mskdtCompetenciaFim"
        Me.mskdtCompetenciaFim.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskdtCompetenciaFim.Size = New System.Drawing.Size(87, 20)
        Me.mskdtCompetenciaFim.TabIndex = 1
        '
        'mskdtCompetenciaInicio
        '
        Me.mskdtCompetenciaInicio.Caption = "De:"
        Me.mskdtCompetenciaInicio.ConsiderNullAsZero = False
        Me.mskdtCompetenciaInicio.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetenciaInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaInicio.KeyPreview = True
        Me.mskdtCompetenciaInicio.Location = New System.Drawing.Point(54, 32)
        Me.mskdtCompetenciaInicio.Mask = "MM/YYYY"
        Me.mskdtCompetenciaInicio.Name = "mskdtCompetenciaInicio"
        Me.mskdtCompetenciaInicio.Scrollbars = SUControls.SUMaskScrollbars.vbBoth
        Me.mskdtCompetenciaInicio.Size = New System.Drawing.Size(87, 20)
        Me.mskdtCompetenciaInicio.TabIndex = 0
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
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(465, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = ".txt"
        Me.cmdAchaArquivo.DialogTitle = "Arquivos"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'lblProgresso
        '
        Me.lblProgresso.AutoSize = True
        Me.lblProgresso.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgresso.Location = New System.Drawing.Point(13, 186)
        Me.lblProgresso.Name = "lblProgresso"
        Me.lblProgresso.Size = New System.Drawing.Size(10, 13)
        Me.lblProgresso.TabIndex = 8
        Me.lblProgresso.Text = "t"
        '
        'frmLANVILIXAnexoIII
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(465, 224)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pbAnexo)
        Me.Controls.Add(Me.fraDestinoArquivo)
        Me.Controls.Add(Me.fraPeriodoCompetencia)
        Me.Controls.Add(Me.lblProgresso)
        Me.HelpContextID = 811000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(218, 96)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIXAnexoIII"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo III"
        Me.fraDestinoArquivo.ResumeLayout(False)
        CType(Me.mskDestinoArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodoCompetencia.ResumeLayout(False)
        CType(Me.mskdtCompetenciaFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents pbAnexo As SUControls.SUProgressBar
    Public WithEvents fraDestinoArquivo As SUControls.SUFrame
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents mskDestinoArquivo As SUControls.SUMask
    Public WithEvents fraPeriodoCompetencia As SUControls.SUFrame
    Public WithEvents mskdtCompetenciaFim As SUControls.SUMask
    Public WithEvents mskdtCompetenciaInicio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents lblProgresso As SUControls.SULabel

End Class
