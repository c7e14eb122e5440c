Imports SULibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmProcessoAdministrativoJudicial
    Inherits frmBase

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.mskObservacao = New SUControls.SUMask()
        Me.picCampo = New SUControls.SUPictureBox()
        Me.CboIndMatProc = New SUControls.SUComboBox()
        Me.CboAutorAcao = New SUControls.SUComboBox()
        Me.mskUfVara = New SUControls.SUMask()
        Me.mskCodMunicipio = New SUControls.SUMask()
        Me.mskIdVara = New SUControls.SUMask()
        Me.lblAutorAcao_000 = New SUControls.SULabel()
        Me.lblAutorAcao_001 = New SUControls.SULabel()
        Me.CboTipoProcesso = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtNrProcesso = New SUControls.SUMask()
        Me.trgGrade = New SUControls.SUGrid()
        Me.lblTipoProcessamento_000 = New SUControls.SULabel()
        CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picCampo.SuspendLayout()
        CType(Me.mskUfVara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIdVara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskObservacao
        '
        Me.mskObservacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskObservacao.Caption = "Observação:"
        Me.mskObservacao.ConsiderNullAsZero = False
        Me.mskObservacao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskObservacao.KeyPreview = True
        Me.mskObservacao.Location = New System.Drawing.Point(12, 390)
        Me.mskObservacao.MaxLength = 255
        Me.mskObservacao.MultiLine = True
        Me.mskObservacao.Name = "mskObservacao"
        Me.mskObservacao.Size = New System.Drawing.Size(777, 89)
        Me.mskObservacao.TabIndex = 8
        '
        'picCampo
        '
        Me.picCampo.BackColor = System.Drawing.SystemColors.Control
        Me.picCampo.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.picCampo.Controls.Add(Me.CboIndMatProc)
        Me.picCampo.Controls.Add(Me.CboAutorAcao)
        Me.picCampo.Controls.Add(Me.mskUfVara)
        Me.picCampo.Controls.Add(Me.mskCodMunicipio)
        Me.picCampo.Controls.Add(Me.mskIdVara)
        Me.picCampo.Controls.Add(Me.lblAutorAcao_000)
        Me.picCampo.Controls.Add(Me.lblAutorAcao_001)
        Me.picCampo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCampo.ForeColor = System.Drawing.SystemColors.Control
        Me.picCampo.Location = New System.Drawing.Point(4, 92)
        Me.picCampo.Name = "picCampo"
        Me.picCampo.Size = New System.Drawing.Size(781, 121)
        Me.picCampo.TabIndex = 2
        Me.picCampo.TabStop = False
        '
        'CboIndMatProc
        '
        Me.CboIndMatProc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboIndMatProc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboIndMatProc.Location = New System.Drawing.Point(268, 100)
        Me.CboIndMatProc.Name = "CboIndMatProc"
        Me.CboIndMatProc.Size = New System.Drawing.Size(450, 21)
        Me.CboIndMatProc.Style = VBLibrary.VBRUN.ComboBoxConstants.DropDownList
        Me.CboIndMatProc.TabIndex = 6
        '
        'CboAutorAcao
        '
        Me.CboAutorAcao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAutorAcao.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboAutorAcao.Location = New System.Drawing.Point(268, 72)
        Me.CboAutorAcao.Name = "CboAutorAcao"
        Me.CboAutorAcao.Size = New System.Drawing.Size(450, 21)
        Me.CboAutorAcao.Style = VBLibrary.VBRUN.ComboBoxConstants.DropDownList
        Me.CboAutorAcao.TabIndex = 5
        '
        'mskUfVara
        '
        Me.mskUfVara.Caption = "UF da Seção Judiciária:"
        Me.mskUfVara.ConsiderNullAsZero = False
        Me.mskUfVara.DescriptionLength = 40
        Me.mskUfVara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUfVara.HelpButton = True
        Me.mskUfVara.HelpContextID = 18030
        Me.mskUfVara.KeyPreview = True
        Me.mskUfVara.Location = New System.Drawing.Point(144, 0)
        Me.mskUfVara.MaxLength = 2
        Me.mskUfVara.Name = "mskUfVara"
        Me.mskUfVara.Size = New System.Drawing.Size(621, 21)
        Me.mskUfVara.TabIndex = 2
        '
        'mskCodMunicipio
        '
        Me.mskCodMunicipio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCodMunicipio.Caption = "Município:"
        Me.mskCodMunicipio.ConsiderNullAsZero = False
        Me.mskCodMunicipio.DataType = SUControls.SUMaskDataType.rs_Int
        Me.mskCodMunicipio.DescriptionLength = 37
        Me.mskCodMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodMunicipio.HelpButton = True
        Me.mskCodMunicipio.HelpContextID = 18030
        Me.mskCodMunicipio.KeyPreview = True
        Me.mskCodMunicipio.Location = New System.Drawing.Point(208, 24)
        Me.mskCodMunicipio.Mask = "########"
        Me.mskCodMunicipio.Name = "mskCodMunicipio"
        Me.mskCodMunicipio.Size = New System.Drawing.Size(557, 21)
        Me.mskCodMunicipio.TabIndex = 3
        '
        'mskIdVara
        '
        Me.mskIdVara.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskIdVara.Caption = "Código de Identificação da Vara:"
        Me.mskIdVara.ConsiderNullAsZero = False
        Me.mskIdVara.DataType = SUControls.SUMaskDataType.rs_Int
        Me.mskIdVara.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdVara.KeyPreview = True
        Me.mskIdVara.Location = New System.Drawing.Point(104, 48)
        Me.mskIdVara.Mask = "####"
        Me.mskIdVara.Name = "mskIdVara"
        Me.mskIdVara.Size = New System.Drawing.Size(213, 21)
        Me.mskIdVara.TabIndex = 4
        '
        'lblAutorAcao_000
        '
        Me.lblAutorAcao_000.AutoSize = True
        Me.lblAutorAcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutorAcao_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblAutorAcao_000.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorAcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutorAcao_000.Location = New System.Drawing.Point(12, 100)
        Me.lblAutorAcao_000.Name = "lblAutorAcao_000"
        Me.lblAutorAcao_000.Size = New System.Drawing.Size(256, 13)
        Me.lblAutorAcao_000.TabIndex = 13
        Me.lblAutorAcao_000.Text = "Indicativo da matéria do processo ou alvará judicial:"
        Me.lblAutorAcao_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAutorAcao_001
        '
        Me.lblAutorAcao_001.AutoSize = True
        Me.lblAutorAcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutorAcao_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblAutorAcao_001.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorAcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutorAcao_001.Location = New System.Drawing.Point(188, 76)
        Me.lblAutorAcao_001.Name = "lblAutorAcao_001"
        Me.lblAutorAcao_001.Size = New System.Drawing.Size(80, 13)
        Me.lblAutorAcao_001.TabIndex = 12
        Me.lblAutorAcao_001.Text = "Autor da Ação:"
        Me.lblAutorAcao_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CboTipoProcesso
        '
        Me.CboTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTipoProcesso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoProcesso.Location = New System.Drawing.Point(272, 44)
        Me.CboTipoProcesso.Name = "CboTipoProcesso"
        Me.CboTipoProcesso.Size = New System.Drawing.Size(217, 21)
        Me.CboTipoProcesso.Style = VBLibrary.VBRUN.ComboBoxConstants.DropDownList
        Me.CboTipoProcesso.TabIndex = 0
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
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(798, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'txtNrProcesso
        '
        Me.txtNrProcesso.Caption = "Número do Processo:"
        Me.txtNrProcesso.ConsiderNullAsZero = False
        Me.txtNrProcesso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrProcesso.HelpButton = True
        Me.txtNrProcesso.KeyPreview = True
        Me.txtNrProcesso.Location = New System.Drawing.Point(160, 68)
        Me.txtNrProcesso.MaxLength = 20
        Me.txtNrProcesso.Name = "txtNrProcesso"
        Me.txtNrProcesso.Size = New System.Drawing.Size(261, 21)
        Me.txtNrProcesso.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtNrProcesso, "Pesquisa de Processo Administrativo/Judicial")
        '
        'trgGrade
        '
        Me.trgGrade.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.Editable = True
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.Location = New System.Drawing.Point(8, 216)
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(782, 168)
        Me.trgGrade.TabIndex = 7
        Me.trgGrade.UserLayout = False
        '
        'lblTipoProcessamento_000
        '
        Me.lblTipoProcessamento_000.AutoSize = True
        Me.lblTipoProcessamento_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoProcessamento_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipoProcessamento_000.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoProcessamento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoProcessamento_000.Location = New System.Drawing.Point(180, 48)
        Me.lblTipoProcessamento_000.Name = "lblTipoProcessamento_000"
        Me.lblTipoProcessamento_000.Size = New System.Drawing.Size(92, 13)
        Me.lblTipoProcessamento_000.TabIndex = 10
        Me.lblTipoProcessamento_000.Text = "Tipo de Processo:"
        Me.lblTipoProcessamento_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmProcessoAdministrativoJudicial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(798, 487)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskObservacao)
        Me.Controls.Add(Me.picCampo)
        Me.Controls.Add(Me.CboTipoProcesso)
        Me.Controls.Add(Me.txtNrProcesso)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.lblTipoProcessamento_000)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 99196
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(234, 94)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmProcessoAdministrativoJudicial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Processo Administrativo/Judicial"
        CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCampo.ResumeLayout(False)
        Me.picCampo.PerformLayout()
        CType(Me.mskUfVara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIdVara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskObservacao As SUControls.SUMask
    Public WithEvents picCampo As SUControls.SUPictureBox
    Public WithEvents CboIndMatProc As SUControls.SUComboBox
    Public WithEvents CboAutorAcao As SUControls.SUComboBox
    Public WithEvents mskUfVara As SUControls.SUMask
    Public WithEvents mskCodMunicipio As SUControls.SUMask
    Public WithEvents mskIdVara As SUControls.SUMask
    Public WithEvents lblAutorAcao_000 As SUControls.SULabel
    Public WithEvents lblAutorAcao_001 As SUControls.SULabel
    Public WithEvents CboTipoProcesso As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNrProcesso As SUControls.SUMask
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents lblTipoProcessamento_000 As SUControls.SULabel
End Class
