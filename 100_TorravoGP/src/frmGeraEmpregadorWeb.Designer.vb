<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraEmpregadorWeb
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraEmpregadorWeb))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.frmGeraArquivos = New SUControls.SUFrame()
        Me.chkSeguroDesemprego = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmGeraArquivos.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.ocxFrame1.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(312, 192)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 7
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlAviso.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssNoneBevel
        Me.pnlAviso.FloodShowPct = False
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(8, 192)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(297, 19)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.Visible = False
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Caption = "Destino Arquivo:"
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(8, 168)
        Me.txtNMArquivo.MaxLength = 100
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(361, 19)
        Me.txtNMArquivo.TabIndex = 5
        Me.txtNMArquivo.Text = ""
        '
        'frmGeraArquivos
        '
        Me.frmGeraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.frmGeraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmGeraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmGeraArquivos.Location = New System.Drawing.Point(8, 40)
        Me.frmGeraArquivos.Name = "frmGeraArquivos"
        Me.frmGeraArquivos.Size = New System.Drawing.Size(361, 73)
        Me.frmGeraArquivos.TabIndex = 1
        Me.frmGeraArquivos.Text = "Arquivos"
        '
        'chkSeguroDesemprego
        '
        Me.chkSeguroDesemprego.BackColor = System.Drawing.SystemColors.Control
        Me.chkSeguroDesemprego.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSeguroDesemprego.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSeguroDesemprego.Location = New System.Drawing.Point(16, 24)
        Me.chkSeguroDesemprego.Name = "chkSeguroDesemprego"
        Me.chkSeguroDesemprego.Size = New System.Drawing.Size(155, 18)
        Me.chkSeguroDesemprego.TabIndex = 2
        Me.chkSeguroDesemprego.Text = "Seguro &Desemprego (SD)"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(378, 39)
        Me.sbbButtonBar.TabIndex = 0
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = False
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = True
        SuButtonBarButton2.Default = False
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'cmd
        '
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.ParentForm = Me
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(8, 112)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(361, 53)
        Me.ocxFrame1.TabIndex = 3
        Me.ocxFrame1.Text = "Referência"
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de referência de:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.Location = New System.Drawing.Point(8, 24)
        Me.mskdtCompetencia.Mask = "DD/MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Size = New System.Drawing.Size(191, 19)
        Me.mskdtCompetencia.TabIndex = 3
        Me.mskdtCompetencia.Text = ""
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.Caption = "até:"
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(208, 24)
        Me.mskdtCompetenciaAte.Mask = "DD/MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(103, 19)
        Me.mskdtCompetenciaAte.TabIndex = 4
        Me.mskdtCompetenciaAte.Text = ""
        '
        'frmGeraEmpregadorWeb
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(378, 217)
        Me.HelpContextID = 873000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmGeraEmpregadorWeb"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Empregador Web"
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.frmGeraArquivos)
        Me.frmGeraArquivos.Controls.Add(Me.chkSeguroDesemprego)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame1)
        Me.ocxFrame1.Controls.Add(Me.mskdtCompetencia)
        Me.ocxFrame1.Controls.Add(Me.mskdtCompetenciaAte)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmGeraArquivos.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ocxFrame1.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Friend WithEvents pnlAviso As SUControls.SUSSPanel
    Friend WithEvents txtNMArquivo As SUControls.SUMask
    Friend WithEvents frmGeraArquivos As SUControls.SUFrame
    Friend WithEvents chkSeguroDesemprego As SUControls.SUCheckBox
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents cmd As SUControls.SUCommonDialog
    Friend WithEvents ocxFrame1 As SUControls.SUFrame
    Friend WithEvents mskdtCompetencia As SUControls.SUMask
    Friend WithEvents mskdtCompetenciaAte As SUControls.SUMask
End Class
