<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogCadastro
    Inherits frmBase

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogCadastro))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.lstFuncionalidades = New SUControls.SUListBox()
        Me.mskcdUsuario = New SUControls.SUMask()
        Me.mskDtInicialPesquisa = New SUControls.SUMask()
        Me.mskDtFinalPesquisa = New SUControls.SUMask()
        Me.panAtualizacao = New SUControls.SUPictureBox()
        Me.txtdsAtualizacao = New SUControls.SUMask()
        Me.panDetalhes = New SUControls.SUPictureBox()
        Me.trgBrowse = New SUControls.SUGrid()
        Me.mskNrDias = New SUControls.SUMask()
        Me.chkInLimpezaAutomatica = New SUControls.SUCheckBox()
        Me.chkInUtilizacaoLog = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.datLog = New SUControls.SUData()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblNmUsuario = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicialPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFinalPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panAtualizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAtualizacao.SuspendLayout()
        CType(Me.txtdsAtualizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panDetalhes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDetalhes.SuspendLayout()
        CType(Me.trgBrowse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.datLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(424, 288)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 16
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'lstFuncionalidades
        '
        Me.lstFuncionalidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFuncionalidades.Location = New System.Drawing.Point(109, 116)
        Me.lstFuncionalidades.Name = "lstFuncionalidades"
        Me.lstFuncionalidades.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFuncionalidades.Size = New System.Drawing.Size(305, 134)
        Me.lstFuncionalidades.TabIndex = 3
        '
        'mskcdUsuario
        '
        Me.mskcdUsuario.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUsuario.Caption = "Usuário:"
        Me.mskcdUsuario.ConsiderNullAsZero = False
        Me.mskcdUsuario.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUsuario.HelpButton = True
        Me.mskcdUsuario.KeyPreview = True
        Me.mskcdUsuario.Location = New System.Drawing.Point(60, 44)
        Me.mskcdUsuario.Mask = "##0"
        Me.mskcdUsuario.Name = "mskcdUsuario"
        Me.mskcdUsuario.Scrollbars = SUControls.SUMaskScrollbars.SULargura
        Me.mskcdUsuario.Size = New System.Drawing.Size(99, 20)
        Me.mskcdUsuario.TabIndex = 0
        '
        'mskDtInicialPesquisa
        '
        Me.mskDtInicialPesquisa.Caption = "Data de Alteração:"
        Me.mskDtInicialPesquisa.ConsiderNullAsZero = False
        Me.mskDtInicialPesquisa.DataType = SUControls.SUMaskDataType.DataCompleta
        Me.mskDtInicialPesquisa.Enabled = False
        Me.mskDtInicialPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicialPesquisa.KeyPreview = True
        Me.mskDtInicialPesquisa.Location = New System.Drawing.Point(8, 69)
        Me.mskDtInicialPesquisa.Mask = "DD/MM/YYYY"
        Me.mskDtInicialPesquisa.Name = "mskDtInicialPesquisa"
        Me.mskDtInicialPesquisa.Scrollbars = SUControls.SUMaskScrollbars.SULargura
        Me.mskDtInicialPesquisa.Size = New System.Drawing.Size(191, 20)
        Me.mskDtInicialPesquisa.TabIndex = 1
        '
        'mskDtFinalPesquisa
        '
        Me.mskDtFinalPesquisa.Caption = "Até:"
        Me.mskDtFinalPesquisa.ConsiderNullAsZero = False
        Me.mskDtFinalPesquisa.DataType = SUControls.SUMaskDataType.DataCompleta
        Me.mskDtFinalPesquisa.Enabled = False
        Me.mskDtFinalPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFinalPesquisa.KeyPreview = True
        Me.mskDtFinalPesquisa.Location = New System.Drawing.Point(236, 69)
        Me.mskDtFinalPesquisa.Mask = "DD/MM/YYYY"
        Me.mskDtFinalPesquisa.Name = "mskDtFinalPesquisa"
        Me.mskDtFinalPesquisa.Scrollbars = SUControls.SUMaskScrollbars.SULargura
        Me.mskDtFinalPesquisa.Size = New System.Drawing.Size(119, 20)
        Me.mskDtFinalPesquisa.TabIndex = 2
        '
        'panAtualizacao
        '
        Me.panAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.panAtualizacao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panAtualizacao.Controls.Add(Me.txtdsAtualizacao)
        Me.panAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panAtualizacao.ForeColor = System.Drawing.SystemColors.Control
        Me.panAtualizacao.Location = New System.Drawing.Point(148, 391)
        Me.panAtualizacao.Name = "panAtualizacao"
        Me.panAtualizacao.Size = New System.Drawing.Size(435, 113)
        Me.panAtualizacao.TabIndex = 8
        Me.panAtualizacao.Visible = False
        '
        'txtdsAtualizacao
        '
        Me.txtdsAtualizacao.ConsiderNullAsZero = False
        Me.txtdsAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsAtualizacao.KeyPreview = True
        Me.txtdsAtualizacao.Location = New System.Drawing.Point(8, 8)
        Me.txtdsAtualizacao.MaxLength = 32767
        Me.txtdsAtualizacao.MultiLine = True
        Me.txtdsAtualizacao.Name = "txtdsAtualizacao"
        Me.txtdsAtualizacao.Size = New System.Drawing.Size(417, 97)
        Me.txtdsAtualizacao.TabIndex = 9
        '
        'panDetalhes
        '
        Me.panDetalhes.BackColor = System.Drawing.SystemColors.Control
        Me.panDetalhes.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panDetalhes.Controls.Add(Me.trgBrowse)
        Me.panDetalhes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panDetalhes.ForeColor = System.Drawing.SystemColors.Control
        Me.panDetalhes.Location = New System.Drawing.Point(32, 331)
        Me.panDetalhes.Name = "panDetalhes"
        Me.panDetalhes.Size = New System.Drawing.Size(435, 113)
        Me.panDetalhes.TabIndex = 10
        Me.panDetalhes.Visible = False
        '
        'trgBrowse
        '
        Me.trgBrowse.AutoRedraw = True
        Me.trgBrowse.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBrowse.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn1.Header = "Seqüência de Opções de Menu"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SuGridColumn1.VListStyle = CType(0, Short)
        SuGridColumn1.Width = 50
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgBrowse.Layouts.Add(SuGridLayout1)
        Me.trgBrowse.LineInsertType = SUControls.SUGridLineInsertType.Fim
        Me.trgBrowse.Location = New System.Drawing.Point(8, 4)
        Me.trgBrowse.Name = "trgBrowse"
        Me.trgBrowse.RemoveEmptyRowOnExit = True
        Me.trgBrowse.Size = New System.Drawing.Size(419, 106)
        Me.trgBrowse.TabIndex = 10
        '
        'mskNrDias
        '
        Me.mskNrDias.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDias.ConsiderNullAsZero = False
        Me.mskNrDias.Description = "dia[s])"
        Me.mskNrDias.DescriptionLength = 5
        Me.mskNrDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDias.KeyPreview = True
        Me.mskNrDias.Location = New System.Drawing.Point(338, 257)
        Me.mskNrDias.Mask = "&"
        Me.mskNrDias.Name = "mskNrDias"
        Me.mskNrDias.Scrollbars = SUControls.SUMaskScrollbars.SULargura
        Me.mskNrDias.Size = New System.Drawing.Size(121, 20)
        Me.mskNrDias.TabIndex = 6
        Me.mskNrDias.Visible = False
        '
        'chkInLimpezaAutomatica
        '
        Me.chkInLimpezaAutomatica.BackColor = System.Drawing.SystemColors.Control
        Me.chkInLimpezaAutomatica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInLimpezaAutomatica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInLimpezaAutomatica.Location = New System.Drawing.Point(174, 257)
        Me.chkInLimpezaAutomatica.Name = "chkInLimpezaAutomatica"
        Me.chkInLimpezaAutomatica.Size = New System.Drawing.Size(175, 21)
        Me.chkInLimpezaAutomatica.TabIndex = 5
        Me.chkInLimpezaAutomatica.Text = "Lim&peza automática (preservar"
        Me.chkInLimpezaAutomatica.UseVisualStyleBackColor = False
        Me.chkInLimpezaAutomatica.Visible = False
        '
        'chkInUtilizacaoLog
        '
        Me.chkInUtilizacaoLog.BackColor = System.Drawing.SystemColors.Control
        Me.chkInUtilizacaoLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInUtilizacaoLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInUtilizacaoLog.Location = New System.Drawing.Point(12, 255)
        Me.chkInUtilizacaoLog.Name = "chkInUtilizacaoLog"
        Me.chkInUtilizacaoLog.Size = New System.Drawing.Size(117, 21)
        Me.chkInUtilizacaoLog.TabIndex = 4
        Me.chkInUtilizacaoLog.Text = "&Utiliza o histórico"
        Me.chkInUtilizacaoLog.UseVisualStyleBackColor = False
        Me.chkInUtilizacaoLog.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(492, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'datLog
        '
        Me.datLog.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.datLog.Caption = "datLog"
        Me.datLog.Connect = "Access 2000;"
        Me.datLog.Location = New System.Drawing.Point(10, 333)
        Me.datLog.MinimumSize = New System.Drawing.Size(100, 24)
        Me.datLog.Name = "datLog"
        Me.datLog.RecordPointer = 0
        Me.datLog.RefreshPending = True
        Me.datLog.Size = New System.Drawing.Size(123, 24)
        Me.datLog.TabIndex = 17
        Me.datLog.ToolTipText = ""
        Me.datLog.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vbCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vbFloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(36, 288)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPBSCentered
        Me.pnlAviso.Size = New System.Drawing.Size(382, 21)
        Me.pnlAviso.TabIndex = 17
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Funcionalidades:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmUsuario
        '
        Me.lblNmUsuario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmUsuario.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNmUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmUsuario.Location = New System.Drawing.Point(164, 48)
        Me.lblNmUsuario.Name = "lblNmUsuario"
        Me.lblNmUsuario.Size = New System.Drawing.Size(449, 17)
        Me.lblNmUsuario.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 531)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(223, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Excluir históricos anteriores à data de:"
        '
        'frmLogCadastro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(492, 321)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.lstFuncionalidades)
        Me.Controls.Add(Me.mskcdUsuario)
        Me.Controls.Add(Me.mskDtInicialPesquisa)
        Me.Controls.Add(Me.mskDtFinalPesquisa)
        Me.Controls.Add(Me.panAtualizacao)
        Me.Controls.Add(Me.panDetalhes)
        Me.Controls.Add(Me.mskNrDias)
        Me.Controls.Add(Me.chkInLimpezaAutomatica)
        Me.Controls.Add(Me.chkInUtilizacaoLog)
        Me.Controls.Add(Me.datLog)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblNmUsuario)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 206000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(203, 266)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLogCadastro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico de Alterações Cadastrais e Movimentações"
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicialPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFinalPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panAtualizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAtualizacao.ResumeLayout(False)
        CType(Me.txtdsAtualizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panDetalhes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDetalhes.ResumeLayout(False)
        CType(Me.trgBrowse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.datLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents lstFuncionalidades As SUControls.SUListBox
    Public WithEvents mskcdUsuario As SUControls.SUMask
    Public WithEvents mskDtInicialPesquisa As SUControls.SUMask
    Public WithEvents mskDtFinalPesquisa As SUControls.SUMask
    Public WithEvents panAtualizacao As SUControls.SUPictureBox
    Public WithEvents txtdsAtualizacao As SUControls.SUMask
    Public WithEvents panDetalhes As SUControls.SUPictureBox
    Public WithEvents trgBrowse As SUControls.SUGrid
    Public WithEvents mskNrDias As SUControls.SUMask
    Public WithEvents chkInLimpezaAutomatica As SUControls.SUCheckBox
    Public WithEvents chkInUtilizacaoLog As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents datLog As SUControls.SUData
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblNmUsuario As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
