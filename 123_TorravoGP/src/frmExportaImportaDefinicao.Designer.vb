<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportaImportaDefinicao
    Inherits frmBase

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
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportaImportaDefinicao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.frageracao = New SUControls.SUFrame()
        Me.optImporta = New SUControls.SUOptionButton()
        Me.optExporta = New SUControls.SUOptionButton()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frageracao.SuspendLayout()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Arquivo Origem:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.HelpContextID = 220003
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(22, 120)
        Me.txtNmArquivo.MaxLength = 255
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(388, 20)
        Me.txtNmArquivo.TabIndex = 1
        '
        'frageracao
        '
        Me.frageracao.BackColor = System.Drawing.SystemColors.Control
        Me.frageracao.Controls.Add(Me.optImporta)
        Me.frageracao.Controls.Add(Me.optExporta)
        Me.frageracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frageracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frageracao.Location = New System.Drawing.Point(7, 41)
        Me.frageracao.Name = "frageracao"
        Me.frageracao.Size = New System.Drawing.Size(398, 38)
        Me.frageracao.TabIndex = 2
        Me.frageracao.TabStop = False
        Me.frageracao.Text = "Processo"
        '
        'optImporta
        '
        Me.optImporta.BackColor = System.Drawing.SystemColors.Control
        Me.optImporta.Checked = True
        Me.optImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImporta.HelpContextID = 220001
        Me.optImporta.Location = New System.Drawing.Point(72, 17)
        Me.optImporta.Name = "optImporta"
        Me.optImporta.Size = New System.Drawing.Size(80, 18)
        Me.optImporta.TabIndex = 3
        Me.optImporta.TabStop = True
        Me.optImporta.Text = "Importa"
        Me.optImporta.UseVisualStyleBackColor = False
        '
        'optExporta
        '
        Me.optExporta.BackColor = System.Drawing.SystemColors.Control
        Me.optExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExporta.HelpContextID = 220001
        Me.optExporta.Location = New System.Drawing.Point(219, 13)
        Me.optExporta.Name = "optExporta"
        Me.optExporta.Size = New System.Drawing.Size(100, 18)
        Me.optExporta.TabIndex = 4
        Me.optExporta.Text = "Exporta"
        Me.optExporta.UseVisualStyleBackColor = False
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Caption = "Código da Tabela:"
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.UpperCase
        Me.mskCdFormatacao.DescriptionLength = 20
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.HelpContextID = 220002
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(9, 89)
        Me.mskCdFormatacao.Mask = "####"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdFormatacao.Size = New System.Drawing.Size(394, 20)
        Me.mskCdFormatacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Importa/Exporta"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(415, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'frmExportaImportaDefinicao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(415, 160)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.frageracao)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.HelpContextID = 220000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(239, 121)
        Me.MDIChild = True
        Me.Name = "frmExportaImportaDefinicao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Exporta/Importa Definição"
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frageracao.ResumeLayout(False)
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents frageracao As SUControls.SUFrame
    Public WithEvents optImporta As SUControls.SUOptionButton
    Public WithEvents optExporta As SUControls.SUOptionButton
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
