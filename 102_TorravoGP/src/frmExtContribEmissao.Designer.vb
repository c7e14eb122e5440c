<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtContribEmissao
    Inherits Torravo.GP.frmBase

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtContribEmissao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.lstSelecao = New SUControls.SUListBox()
        Me.chkTodos = New SUControls.SUCheckBox()
        Me.fraDadosGeracao_001 = New SUControls.SUFrame()
        Me.chkDependente = New SUControls.SUCheckBox()
        Me.mskDtMov = New SUControls.SUMask()
        Me.mskcdFundoPrevidencia = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraSelecao.SuspendLayout
        Me.fraDadosGeracao_001.SuspendLayout
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.lstSelecao)
        Me.fraSelecao.Controls.Add(Me.chkTodos)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(4, 144)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(401, 81)
        Me.fraSelecao.TabIndex = 10
        Me.fraSelecao.TabStop = false
        Me.fraSelecao.Text = "Tipo Cálculo"
        '
        'lstSelecao
        '
        Me.lstSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSelecao.Location = New System.Drawing.Point(136, 16)
        Me.lstSelecao.Name = "lstSelecao"
        Me.lstSelecao.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstSelecao.Size = New System.Drawing.Size(241, 56)
        Me.lstSelecao.TabIndex = 10
        '
        'chkTodos
        '
        Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTodos.Checked = true
        Me.chkTodos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodos.Location = New System.Drawing.Point(16, 32)
        Me.chkTodos.Name = "chkTodos"
        Me.chkTodos.Size = New System.Drawing.Size(65, 18)
        Me.chkTodos.TabIndex = 9
        Me.chkTodos.TabStop = false
        Me.chkTodos.Text = "&Todos"
        Me.chkTodos.UseVisualStyleBackColor = false
        Me.chkTodos.Visible = false
        '
        'fraDadosGeracao_001
        '
        Me.fraDadosGeracao_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosGeracao_001.Controls.Add(Me.chkDependente)
        Me.fraDadosGeracao_001.Controls.Add(Me.mskDtMov)
        Me.fraDadosGeracao_001.Controls.Add(Me.mskcdFundoPrevidencia)
        Me.fraDadosGeracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosGeracao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosGeracao_001.Location = New System.Drawing.Point(4, 37)
        Me.fraDadosGeracao_001.Name = "fraDadosGeracao_001"
        Me.fraDadosGeracao_001.Size = New System.Drawing.Size(401, 104)
        Me.fraDadosGeracao_001.TabIndex = 1
        Me.fraDadosGeracao_001.TabStop = false
        Me.fraDadosGeracao_001.Text = "Dados para Geração"
        '
        'chkDependente
        '
        Me.chkDependente.BackColor = System.Drawing.SystemColors.Control
        Me.chkDependente.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDependente.Checked = true
        Me.chkDependente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDependente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDependente.Location = New System.Drawing.Point(21, 70)
        Me.chkDependente.Name = "chkDependente"
        Me.chkDependente.Size = New System.Drawing.Size(137, 18)
        Me.chkDependente.TabIndex = 2
        Me.chkDependente.Text = "&Relação Dependente:"
        Me.chkDependente.UseVisualStyleBackColor = false
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Ano Referência:"
        Me.mskDtMov.ConsiderNullAsZero = false
        Me.mskDtMov.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskDtMov.Enabled = false
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.KeyPreview = true
        Me.mskDtMov.Location = New System.Drawing.Point(47, 23)
        Me.mskDtMov.Mask = "####"
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskDtMov.Size = New System.Drawing.Size(128, 20)
        Me.mskDtMov.TabIndex = 6
        '
        'mskcdFundoPrevidencia
        '
        Me.mskcdFundoPrevidencia.Caption = "Fundo de Previdência:"
        Me.mskcdFundoPrevidencia.ConsiderNullAsZero = false
        Me.mskcdFundoPrevidencia.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdFundoPrevidencia.DescriptionLength = 15
        Me.mskcdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundoPrevidencia.HelpButton = true
        Me.mskcdFundoPrevidencia.KeyPreview = true
        Me.mskcdFundoPrevidencia.Location = New System.Drawing.Point(19, 48)
        Me.mskcdFundoPrevidencia.Mask = "###0"
        Me.mskcdFundoPrevidencia.Name = "mskcdFundoPrevidencia"
        Me.mskcdFundoPrevidencia.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdFundoPrevidencia.Size = New System.Drawing.Size(348, 20)
        Me.mskcdFundoPrevidencia.TabIndex = 1
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(311, 254)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 0
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = false
        Me.cmdCancelaProcesso.Visible = false
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(40, 253)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Centered
        Me.pnlAviso.Size = New System.Drawing.Size(270, 21)
        Me.pnlAviso.TabIndex = 3
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = false
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = true
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"),System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = false
        SuButtonBarButton3.Default = true
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(409, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmExtContribEmissao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(409, 298)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.fraDadosGeracao_001)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.HelpContextID = 245000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(373, 261)
        Me.MDIChild = true
        Me.Name = "frmExtContribEmissao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Extrato Contribuição"
        Me.fraSelecao.ResumeLayout(false)
        Me.fraDadosGeracao_001.ResumeLayout(false)
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents lstSelecao As SUControls.SUListBox
    Public WithEvents chkTodos As SUControls.SUCheckBox
    Public WithEvents fraDadosGeracao_001 As SUControls.SUFrame
    Public WithEvents chkDependente As SUControls.SUCheckBox
    Public WithEvents mskDtMov As SUControls.SUMask
    Public WithEvents mskcdFundoPrevidencia As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
