<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportacaoGPparaEDU
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
      Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportacaoGPparaEDU))
      Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Me.fraDadosExportar = New SUControls.SUFrame()
      Me.chkDesligamentos = New SUControls.SUCheckBox()
      Me.chkAlterCadastralFuncional = New SUControls.SUCheckBox()
      Me.chkNovasInclusoes = New SUControls.SUCheckBox()
      Me.chkCargaInicial = New SUControls.SUCheckBox()
      Me.sbbButtonBar = New SUControls.SUButtonBar()
      Me.pnlAviso = New SUControls.SUSSPanel()
      Me.fraDadosExportar.SuspendLayout()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'fraDadosExportar
      '
      Me.fraDadosExportar.BackColor = System.Drawing.SystemColors.Control
      Me.fraDadosExportar.Controls.Add(Me.chkDesligamentos)
      Me.fraDadosExportar.Controls.Add(Me.chkAlterCadastralFuncional)
      Me.fraDadosExportar.Controls.Add(Me.chkNovasInclusoes)
      Me.fraDadosExportar.Controls.Add(Me.chkCargaInicial)
      Me.fraDadosExportar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraDadosExportar.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraDadosExportar.Location = New System.Drawing.Point(10, 48)
      Me.fraDadosExportar.Name = "fraDadosExportar"
      Me.fraDadosExportar.Size = New System.Drawing.Size(501, 147)
      Me.fraDadosExportar.TabIndex = 2
      Me.fraDadosExportar.TabStop = False
      Me.fraDadosExportar.Text = "Dados a exportar"
      '
      'chkDesligamentos
      '
      Me.chkDesligamentos.BackColor = System.Drawing.SystemColors.Control
      Me.chkDesligamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkDesligamentos.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkDesligamentos.HelpContextID = 539000
      Me.chkDesligamentos.Location = New System.Drawing.Point(44, 110)
      Me.chkDesligamentos.Name = "chkDesligamentos"
      Me.chkDesligamentos.Size = New System.Drawing.Size(111, 18)
      Me.chkDesligamentos.TabIndex = 6
      Me.chkDesligamentos.Text = "&Desligamentos"
      Me.chkDesligamentos.UseVisualStyleBackColor = False
      '
      'chkAlterCadastralFuncional
      '
      Me.chkAlterCadastralFuncional.BackColor = System.Drawing.SystemColors.Control
      Me.chkAlterCadastralFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkAlterCadastralFuncional.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkAlterCadastralFuncional.HelpContextID = 539000
      Me.chkAlterCadastralFuncional.Location = New System.Drawing.Point(44, 82)
      Me.chkAlterCadastralFuncional.Name = "chkAlterCadastralFuncional"
      Me.chkAlterCadastralFuncional.Size = New System.Drawing.Size(206, 18)
      Me.chkAlterCadastralFuncional.TabIndex = 5
      Me.chkAlterCadastralFuncional.Text = "&Alterações Cadastrais e Funcionais"
      Me.chkAlterCadastralFuncional.UseVisualStyleBackColor = False
      '
      'chkNovasInclusoes
      '
      Me.chkNovasInclusoes.BackColor = System.Drawing.SystemColors.Control
      Me.chkNovasInclusoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkNovasInclusoes.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkNovasInclusoes.HelpContextID = 539000
      Me.chkNovasInclusoes.Location = New System.Drawing.Point(44, 54)
      Me.chkNovasInclusoes.Name = "chkNovasInclusoes"
      Me.chkNovasInclusoes.Size = New System.Drawing.Size(114, 18)
      Me.chkNovasInclusoes.TabIndex = 4
      Me.chkNovasInclusoes.Text = "Novas &Inclusões"
      Me.chkNovasInclusoes.UseVisualStyleBackColor = False
      '
      'chkCargaInicial
      '
      Me.chkCargaInicial.BackColor = System.Drawing.SystemColors.Control
      Me.chkCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkCargaInicial.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkCargaInicial.HelpContextID = 539000
      Me.chkCargaInicial.Location = New System.Drawing.Point(44, 26)
      Me.chkCargaInicial.Name = "chkCargaInicial"
      Me.chkCargaInicial.Size = New System.Drawing.Size(110, 18)
      Me.chkCargaInicial.TabIndex = 3
      Me.chkCargaInicial.Text = "&Carga Inicial"
      Me.chkCargaInicial.UseVisualStyleBackColor = False
      '
      'sbbButtonBar
      '
      Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
      Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
      SuButtonBarButton1.AccessKey = "G"
      SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
      SuButtonBarButton1.Text = "Gera"
      SuButtonBarButton2.AccessKey = "L"
      SuButtonBarButton2.CausesValidation = False
      SuButtonBarButton2.[Default] = True
      SuButtonBarButton2.Text = "Limpa"
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
      Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
      Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.sbbButtonBar.KeyPreview = True
      Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
      Me.sbbButtonBar.Name = "sbbButtonBar"
      Me.sbbButtonBar.Size = New System.Drawing.Size(523, 39)
      Me.sbbButtonBar.TabIndex = 0
      '
      'pnlAviso
      '
      Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.VB6_AlignmentCenter
      Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.pnlAviso.DragMode = VBLibrary.VBRUN.DragModeConstants.vbAutomatic
      Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.VB6_FloodTypeNone
      Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
      Me.pnlAviso.Location = New System.Drawing.Point(18, 202)
      Me.pnlAviso.Name = "pnlAviso"
      Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6_PictureBackgroundStyleTiled
      Me.pnlAviso.Size = New System.Drawing.Size(482, 19)
      Me.pnlAviso.TabIndex = 1
      Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      Me.pnlAviso.Visible = False
      '
      'frmExportacaoGPparaEDU
      '
      Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
      Me.CancelButton = Me.sbbButtonBar
      Me.ClientSize = New System.Drawing.Size(523, 227)
      Me.Controls.Add(Me.sbbButtonBar)
      Me.Controls.Add(Me.fraDadosExportar)
      Me.Controls.Add(Me.pnlAviso)
      Me.HelpContextID = 845000
      Me.KeyPreview = True
      Me.Location = New System.Drawing.Point(257, 127)
      Me.MaxButton = False
      Me.MDIChild = True
      Me.Name = "frmExportacaoGPparaEDU"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.Text = "Exportação TORRAVO-GP para EDUSOFT"
      Me.fraDadosExportar.ResumeLayout(False)
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
   Public WithEvents fraDadosExportar As SUControls.SUFrame
    Public WithEvents chkDesligamentos As SUControls.SUCheckBox
    Public WithEvents chkAlterCadastralFuncional As SUControls.SUCheckBox
    Public WithEvents chkNovasInclusoes As SUControls.SUCheckBox
    Public WithEvents chkCargaInicial As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
