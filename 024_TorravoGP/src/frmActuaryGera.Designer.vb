<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActuaryGera
    Inherits frmBase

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
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActuaryGera))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.FraRef = New SUControls.SUFrame()
        Me.cboSeqHabilitacao = New SUControls.SUComboBox()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label7_001 = New SUControls.SULabel()
        Me.Label7_011 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.Label7_000 = New SUControls.SULabel()
        Me.FraRef.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Global.VBLibrary.Threed.Constants_Alignment.AlignCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = Global.VBLibrary.Threed.Constants_FloodType.FloodFull
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(0, 217)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Global.VBLibrary.Threed.Constants_PictureBackgroundStyle.BackgroundStretched
        Me.pnlAviso.Size = New System.Drawing.Size(339, 21)
        Me.pnlAviso.TabIndex = 6
        Me.pnlAviso.Text = "Aguarde...."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 357406
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(340, 217)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 4
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'FraRef
        '
        Me.FraRef.BackColor = System.Drawing.SystemColors.Control
        Me.FraRef.Controls.Add(Me.cboSeqHabilitacao)
        Me.FraRef.Controls.Add(Me.cboTipoCalculo)
        Me.FraRef.Controls.Add(Me.mskdtCompetencia)
        Me.FraRef.Controls.Add(Me.Label7_001)
        Me.FraRef.Controls.Add(Me.Label7_011)
        Me.FraRef.Controls.Add(Me.Label1_000)
        Me.FraRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraRef.Location = New System.Drawing.Point(8, 43)
        Me.FraRef.Name = "FraRef"
        Me.FraRef.Size = New System.Drawing.Size(388, 117)
        Me.FraRef.TabIndex = 0
        Me.FraRef.TabStop = False
        Me.FraRef.Text = "Referência"
        '
        'cboSeqHabilitacao
        '
        Me.cboSeqHabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSeqHabilitacao.HelpContextID = 357403
        Me.cboSeqHabilitacao.Location = New System.Drawing.Point(165, 78)
        Me.cboSeqHabilitacao.Name = "cboSeqHabilitacao"
        Me.cboSeqHabilitacao.Size = New System.Drawing.Size(40, 21)
        Me.cboSeqHabilitacao.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSeqHabilitacao.TabIndex = 2
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.HelpContextID = 357402
        Me.cboTipoCalculo.Location = New System.Drawing.Point(165, 45)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(164, 21)
        Me.cboTipoCalculo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 357401
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(166, 16)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'Label7_001
        '
        Me.Label7_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_001.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_001.Location = New System.Drawing.Point(10, 82)
        Me.Label7_001.Name = "Label7_001"
        Me.Label7_001.Size = New System.Drawing.Size(149, 13)
        Me.Label7_001.TabIndex = 12
        Me.Label7_001.Text = "Seqüência de Habilitação:"
        Me.Label7_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7_011
        '
        Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_011.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_011.Location = New System.Drawing.Point(38, 49)
        Me.Label7_011.Name = "Label7_011"
        Me.Label7_011.Size = New System.Drawing.Size(122, 13)
        Me.Label7_011.TabIndex = 10
        Me.Label7_011.Text = "Tipo de Cálculo:"
        Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(55, 18)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(106, 17)
        Me.Label1_000.TabIndex = 9
        Me.Label1_000.Text = "Data de Referência:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(136, 246)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 8
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = False
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(410, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Caption = "Arquivo de Saída:"
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.HelpContextID = 357404
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(0, 168)
        Me.txtNMArquivo.MaxLength = 100
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(394, 20)
        Me.txtNMArquivo.TabIndex = 3
        '
        'Label7_000
        '
        Me.Label7_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_000.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_000.Location = New System.Drawing.Point(0, 5)
        Me.Label7_000.Name = "Label7_000"
        Me.Label7_000.Size = New System.Drawing.Size(73, 13)
        Me.Label7_000.TabIndex = 11
        Me.Label7_000.Text = "Código SIAFI:"
        Me.Label7_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmActuaryGera
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(410, 262)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.FraRef)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.Label7_000)
        Me.HelpContextID = 357400
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(244, 251)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActuaryGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.FraRef.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents FraRef As SUControls.SUFrame
    Public WithEvents cboSeqHabilitacao As SUControls.SUComboBox
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label7_001 As SUControls.SULabel
    Public WithEvents Label7_011 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents Label7_000 As SUControls.SULabel
End Class
