<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargaInicial
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCargaInicial))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.frageracao = New SUControls.SUFrame()
        Me.optImporta = New SUControls.SUOptionButton()
        Me.optExporta = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frageracao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(355, 79)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 5
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.None
        Me.pnlAviso.Caption = "Aguarde... Processando "
        Me.pnlAviso.FloodShowPct = False
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(19, 78)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(337, 21)
        Me.pnlAviso.TabIndex = 1
        Me.pnlAviso.Visible = False
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.ParentForm = CType(Me, VBLibrary.IVB6ComponentContainer)
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Arquivo Origem:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.HelpContextID = 227003
        Me.txtNmArquivo.Location = New System.Drawing.Point(5, 105)
        Me.txtNmArquivo.MaxLength = 255
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(398, 19)
        Me.txtNmArquivo.TabIndex = 0
        Me.txtNmArquivo.Text = ""
        '
        'frageracao
        '
        Me.frageracao.BackColor = System.Drawing.SystemColors.Control
        Me.frageracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frageracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frageracao.Location = New System.Drawing.Point(10, 38)
        Me.frageracao.Name = "frageracao"
        Me.frageracao.Size = New System.Drawing.Size(391, 38)
        Me.frageracao.TabIndex = 2
        Me.frageracao.Text = "Processo"
        '
        'optImporta
        '
        Me.optImporta.BackColor = System.Drawing.SystemColors.Control
        Me.optImporta.Caption = "Importa"
        Me.optImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImporta.HelpContextID = 227001
        Me.optImporta.Location = New System.Drawing.Point(98, 17)
        Me.optImporta.Name = "optImporta"
        Me.optImporta.Size = New System.Drawing.Size(80, 18)
        Me.optImporta.TabIndex = 3
        Me.optImporta.TabStop = True
        Me.optImporta.Value = True
        '
        'optExporta
        '
        Me.optExporta.BackColor = System.Drawing.SystemColors.Control
        Me.optExporta.Caption = "Exporta"
        Me.optExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExporta.HelpContextID = 227001
        Me.optExporta.Location = New System.Drawing.Point(239, 15)
        Me.optExporta.Name = "optExporta"
        Me.optExporta.Size = New System.Drawing.Size(100, 18)
        Me.optExporta.TabIndex = 4
        Me.optExporta.TabStop = False
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(418, 39)
        Me.sbbButtonBar.TabIndex = 6
        sbbButtonBar_B01.AccessKey = "I"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = False
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Importa"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "L"
        sbbButtonBar_B02.CausesValidation = False
        sbbButtonBar_B02.Default = True
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Limpa"
        sbbButtonBar_B02.Visible = True
        '
        'frmCargaInicial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(418, 133)
        Me.HelpContextID = 227000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(117, 173)
        Me.MDIChild = True
        Me.Name = "frmCargaInicial"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "frmCargaInicial"
        Me.Text = "Carga Inicial"
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.frageracao)
        Me.frageracao.Controls.Add(Me.optImporta)
        Me.frageracao.Controls.Add(Me.optExporta)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frageracao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents frageracao As SUControls.SUFrame
    Public WithEvents optImporta As SUControls.SUOptionButton
    Public WithEvents optExporta As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
