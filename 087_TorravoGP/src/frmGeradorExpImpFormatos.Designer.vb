<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmGeradorExpImpFormatos
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeradorExpImpFormatos))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraFormato = New SUControls.SUFrame()
        Me.optGerador = New SUControls.SUOptionButton()
        Me.optBanco = New SUControls.SUOptionButton()
        Me.OptCheque = New SUControls.SUOptionButton()
        Me.optFolha = New SUControls.SUOptionButton()
        Me.optEtiqueta = New SUControls.SUOptionButton()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.frageracao = New SUControls.SUFrame()
        Me.optImporta = New SUControls.SUOptionButton()
        Me.optExporta = New SUControls.SUOptionButton()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsFormatacao = New SUControls.SULabel()
        Me.fraFormato.SuspendLayout()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frageracao.SuspendLayout()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraFormato
        '
        Me.fraFormato.BackColor = System.Drawing.SystemColors.Control
        Me.fraFormato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFormato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFormato.Location = New System.Drawing.Point(8, 84)
        Me.fraFormato.Name = "fraFormato"
        Me.fraFormato.Size = New System.Drawing.Size(451, 38)
        Me.fraFormato.TabIndex = 6
        Me.fraFormato.Text = "Formato"
        '
        'optGerador
        '
        Me.optGerador.BackColor = System.Drawing.SystemColors.Control
        Me.optGerador.Caption = "Gera&dor"
        Me.optGerador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGerador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGerador.HelpContextID = 220010
        Me.optGerador.Location = New System.Drawing.Point(369, 14)
        Me.optGerador.Name = "optGerador"
        Me.optGerador.Size = New System.Drawing.Size(71, 18)
        Me.optGerador.TabIndex = 6
        Me.optGerador.TabStop = True
        Me.optGerador.Value = True
        '
        'optBanco
        '
        Me.optBanco.BackColor = System.Drawing.SystemColors.Control
        Me.optBanco.Caption = "&Banco"
        Me.optBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBanco.HelpContextID = 220010
        Me.optBanco.Location = New System.Drawing.Point(293, 15)
        Me.optBanco.Name = "optBanco"
        Me.optBanco.Size = New System.Drawing.Size(71, 18)
        Me.optBanco.TabIndex = 5
        Me.optBanco.TabStop = False
        '
        'OptCheque
        '
        Me.OptCheque.BackColor = System.Drawing.SystemColors.Control
        Me.OptCheque.Caption = "Che&que"
        Me.OptCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCheque.HelpContextID = 220010
        Me.OptCheque.Location = New System.Drawing.Point(211, 15)
        Me.OptCheque.Name = "OptCheque"
        Me.OptCheque.Size = New System.Drawing.Size(77, 18)
        Me.OptCheque.TabIndex = 4
        Me.OptCheque.TabStop = False
        '
        'optFolha
        '
        Me.optFolha.BackColor = System.Drawing.SystemColors.Control
        Me.optFolha.Caption = "Contra C&heques"
        Me.optFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFolha.HelpContextID = 220010
        Me.optFolha.Location = New System.Drawing.Point(88, 15)
        Me.optFolha.Name = "optFolha"
        Me.optFolha.Size = New System.Drawing.Size(119, 18)
        Me.optFolha.TabIndex = 3
        Me.optFolha.TabStop = False
        '
        'optEtiqueta
        '
        Me.optEtiqueta.BackColor = System.Drawing.SystemColors.Control
        Me.optEtiqueta.Caption = "E&tiqueta"
        Me.optEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEtiqueta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEtiqueta.HelpContextID = 220010
        Me.optEtiqueta.Location = New System.Drawing.Point(14, 17)
        Me.optEtiqueta.Name = "optEtiqueta"
        Me.optEtiqueta.Size = New System.Drawing.Size(80, 18)
        Me.optEtiqueta.TabIndex = 2
        Me.optEtiqueta.TabStop = False
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.ParentForm = Me
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Arquivo Origem:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.HelpContextID = 220003
        Me.txtNmArquivo.Location = New System.Drawing.Point(18, 163)
        Me.txtNmArquivo.MaxLength = 255
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(388, 19)
        Me.txtNmArquivo.TabIndex = 8
        Me.txtNmArquivo.Text = ""
        '
        'frageracao
        '
        Me.frageracao.BackColor = System.Drawing.SystemColors.Control
        Me.frageracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frageracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frageracao.Location = New System.Drawing.Point(7, 41)
        Me.frageracao.Name = "frageracao"
        Me.frageracao.Size = New System.Drawing.Size(453, 38)
        Me.frageracao.TabIndex = 0
        Me.frageracao.Text = "Processo"
        '
        'optImporta
        '
        Me.optImporta.BackColor = System.Drawing.SystemColors.Control
        Me.optImporta.Caption = "&Importa"
        Me.optImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImporta.HelpContextID = 220001
        Me.optImporta.Location = New System.Drawing.Point(110, 15)
        Me.optImporta.Name = "optImporta"
        Me.optImporta.Size = New System.Drawing.Size(80, 18)
        Me.optImporta.TabIndex = 0
        Me.optImporta.TabStop = True
        Me.optImporta.Value = True
        '
        'optExporta
        '
        Me.optExporta.BackColor = System.Drawing.SystemColors.Control
        Me.optExporta.Caption = "&Exporta"
        Me.optExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExporta.HelpContextID = 220001
        Me.optExporta.Location = New System.Drawing.Point(271, 13)
        Me.optExporta.Name = "optExporta"
        Me.optExporta.Size = New System.Drawing.Size(100, 18)
        Me.optExporta.TabIndex = 1
        Me.optExporta.TabStop = False
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Caption = "Formato Destino:"
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.daInt
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.HelpContextID = 220002
        Me.mskCdFormatacao.Location = New System.Drawing.Point(13, 132)
        Me.mskCdFormatacao.Mask = "###0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.msNumeric
        Me.mskCdFormatacao.Size = New System.Drawing.Size(146, 19)
        Me.mskCdFormatacao.TabIndex = 7
        Me.mskCdFormatacao.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(464, 39)
        Me.sbbButtonBar.TabIndex = 11
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Importa"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exporta"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'lbldsFormatacao
        '
        Me.lbldsFormatacao.AutoSize = False
        Me.lbldsFormatacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFormatacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFormatacao.Location = New System.Drawing.Point(159, 135)
        Me.lbldsFormatacao.Name = "lbldsFormatacao"
        Me.lbldsFormatacao.Size = New System.Drawing.Size(237, 15)
        Me.lbldsFormatacao.TabIndex = 12
        '
        'frmGeradorExpImpFormatos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(464, 201)
        Me.HelpContextID = 220000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(72, 159)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmGeradorExpImpFormatos"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Exporta/Importa Formatos"
        Me.Controls.Add(Me.fraFormato)
        Me.fraFormato.Controls.Add(Me.optGerador)
        Me.fraFormato.Controls.Add(Me.optBanco)
        Me.fraFormato.Controls.Add(Me.OptCheque)
        Me.fraFormato.Controls.Add(Me.optFolha)
        Me.fraFormato.Controls.Add(Me.optEtiqueta)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.frageracao)
        Me.frageracao.Controls.Add(Me.optImporta)
        Me.frageracao.Controls.Add(Me.optExporta)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lbldsFormatacao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraFormato.ResumeLayout(False)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frageracao.ResumeLayout(False)
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraFormato As SUControls.SUFrame
    Public WithEvents optGerador As SUControls.SUOptionButton
    Public WithEvents optBanco As SUControls.SUOptionButton
    Public WithEvents OptCheque As SUControls.SUOptionButton
    Public WithEvents optFolha As SUControls.SUOptionButton
    Public WithEvents optEtiqueta As SUControls.SUOptionButton
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents frageracao As SUControls.SUFrame
    Public WithEvents optImporta As SUControls.SUOptionButton
    Public WithEvents optExporta As SUControls.SUOptionButton
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsFormatacao As SUControls.SULabel
End Class
