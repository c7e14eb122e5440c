<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRelCertidaoTSPeriodo
    Inherits frmBase

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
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

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmRelCertidaoTSPeriodo))
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picChecked = New SUControls.SUPictureBox()
        Me.picUnChecked = New SUControls.SUPictureBox()
        Me.mskFaixaTempo = New SUControls.SUMask()
        Me.mskDtReferencia = New SUControls.SUMask()
        Me.trgHistFaixaTempo = New SUControls.SUGrid()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrInscricao = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        CType(Me.picChecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUnChecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgHistFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picChecked
        '
        Me.picChecked.AutoSize = True
        Me.picChecked.BackColor = System.Drawing.SystemColors.Control
        Me.picChecked.BackgroundImage = CType(resources.GetObject("picChecked.BackgroundImage"), System.Drawing.Image)
        Me.picChecked.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picChecked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picChecked.ForeColor = System.Drawing.SystemColors.Control
        Me.picChecked.Location = New System.Drawing.Point(16, 536)
        Me.picChecked.Name = "picChecked"
        Me.picChecked.Size = New System.Drawing.Size(13, 13)
        Me.picChecked.TabIndex = 18
        Me.picChecked.TabStop = False
        Me.picChecked.Visible = False
        '
        'picUnChecked
        '
        Me.picUnChecked.AutoSize = True
        Me.picUnChecked.BackColor = System.Drawing.SystemColors.Control
        Me.picUnChecked.BackgroundImage = CType(resources.GetObject("picUnChecked.BackgroundImage"), System.Drawing.Image)
        Me.picUnChecked.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picUnChecked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picUnChecked.ForeColor = System.Drawing.SystemColors.Control
        Me.picUnChecked.Location = New System.Drawing.Point(35, 536)
        Me.picUnChecked.Name = "picUnChecked"
        Me.picUnChecked.Size = New System.Drawing.Size(13, 12)
        Me.picUnChecked.TabIndex = 17
        Me.picUnChecked.TabStop = False
        Me.picUnChecked.Visible = False
        '
        'mskFaixaTempo
        '
        Me.mskFaixaTempo.Alignment = SUControls.SUMaskAlignment.ssMaskAlignRightCenter
        Me.mskFaixaTempo.Caption = "Faixa de Tempo:"
        Me.mskFaixaTempo.ConsiderNullAsZero = False
        Me.mskFaixaTempo.DataType = SUControls.SUMaskDataType.ssInteger
        Me.mskFaixaTempo.DescriptionLength = 20
        Me.mskFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFaixaTempo.HelpButton = True
        Me.mskFaixaTempo.KeyPreview = True
        Me.mskFaixaTempo.Location = New System.Drawing.Point(36, 122)
        Me.mskFaixaTempo.Mask = "###0"
        Me.mskFaixaTempo.Name = "mskFaixaTempo"
        Me.mskFaixaTempo.Size = New System.Drawing.Size(369, 20)
        Me.mskFaixaTempo.TabIndex = 4
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Caption = "Data de Referência:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.ssDate
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.HelpButton = True
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(20, 48)
        Me.mskDtReferencia.Mask = "DD/MM/YYYY"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Size = New System.Drawing.Size(199, 20)
        Me.mskDtReferencia.TabIndex = 0
        Me.mskDtReferencia.Version = SUControls.SUMaskButton.ssWithButton
        '
        'trgHistFaixaTempo
        '
        Me.trgHistFaixaTempo.AutoRedraw = True
        Me.trgHistFaixaTempo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistFaixaTempo.KeyPreview = True
        SuGridColumn9.Editable = True
        SuGridColumn9.Mask = "&&&&&"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.ssScrollbarNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Editable = True
        SuGridColumn10.Mask = "&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.ssScrollbarNone
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn9)
        SuGridLayout3.Columns.Add(SuGridColumn10)
        Me.trgHistFaixaTempo.Layouts.Add(SuGridLayout3)
        Me.trgHistFaixaTempo.Location = New System.Drawing.Point(32, 152)
        Me.trgHistFaixaTempo.Name = "trgHistFaixaTempo"
        Me.trgHistFaixaTempo.Size = New System.Drawing.Size(553, 340)
        Me.trgHistFaixaTempo.TabIndex = 5
        Me.trgHistFaixaTempo.TabStop = False
        Me.trgHistFaixaTempo.UserLayout = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.ssMaskAlignRightCenter
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.ssInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(229, 97)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(76, 73)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.ssMaskAlignRightCenter
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(68, 97)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(618, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'msknrInscricao
        '
        Me.msknrInscricao.Caption = "Inscrição:"
        Me.msknrInscricao.ConsiderNullAsZero = False
        Me.msknrInscricao.DataType = SUControls.SUMaskDataType.ssInteger
        Me.msknrInscricao.Enabled = False
        Me.msknrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricao.HelpContextID = 139550
        Me.msknrInscricao.KeyPreview = True
        Me.msknrInscricao.Location = New System.Drawing.Point(358, 667)
        Me.msknrInscricao.Mask = "0"
        Me.msknrInscricao.Name = "msknrInscricao"
        Me.msknrInscricao.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.msknrInscricao.Size = New System.Drawing.Size(180, 20)
        Me.msknrInscricao.TabIndex = 16
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(312, 98)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 19
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(112, 49)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa_053.TabIndex = 12
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelCertidaoTSPeriodo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(618, 501)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picChecked)
        Me.Controls.Add(Me.picUnChecked)
        Me.Controls.Add(Me.mskFaixaTempo)
        Me.Controls.Add(Me.mskDtReferencia)
        Me.Controls.Add(Me.trgHistFaixaTempo)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.msknrInscricao)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 828000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(245, 137)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelCertidaoTSPeriodo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Certidão de Tempo de Serviço por Período"
        CType(Me.picChecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUnChecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgHistFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents picChecked As SUControls.SUPictureBox
    Public WithEvents picUnChecked As SUControls.SUPictureBox
    Public WithEvents mskFaixaTempo As SUControls.SUMask
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents trgHistFaixaTempo As SUControls.SUGrid
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrInscricao As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
