' Lays out the calculation-enabling form: a month/year competence mask with four navigation
' buttons, a payroll-type grid and a per-branch payment-date grid. Grava, Exclui and Cálculo OK
' start disabled, and the warning panel and release button start hidden.
Imports SUControls

Partial Public Class frmDataFolha
    Inherits frmBase

#Region "Componentes do Control Array"

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the MS Windows Form Designer.  Do not modify it
    'using code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataFolha))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim suButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim suButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim suButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim suButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.picParametrizacao = New SUControls.SUPictureBox
        Me.cmdLibera = New SUControls.SUCommandButton
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.trgHabilitacaoCalculo = New SUControls.SUGrid
        Me.trgDataPagamento = New SUControls.SUGrid
        Me.mskDataCompetencia = New SUControls.SUMask
        Me.cmdProximoDataCompetencia = New SUControls.SUFocusButton
        Me.cmdDataCompetenciaAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroDataCompetencia = New SUControls.SUFocusButton
        Me.cmdUltimoDataCompetencia = New SUControls.SUFocusButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label3 = New SUControls.SULabel
        Me.lblcdOrgaoReduzido = New SUControls.SULabel
        CType(Me.picParametrizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgHabilitacaoCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picParametrizacao
        '
        Me.picParametrizacao.AutoSize = True
        Me.picParametrizacao.BackColor = System.Drawing.SystemColors.Control
        Me.picParametrizacao.BackgroundImage = CType(resources.GetObject("picParametrizacao.BackgroundImage"), System.Drawing.Image)
        Me.picParametrizacao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picParametrizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picParametrizacao.ForeColor = System.Drawing.SystemColors.Control
        Me.picParametrizacao.Location = New System.Drawing.Point(532, 146)
        Me.picParametrizacao.Name = "picParametrizacao"
        Me.picParametrizacao.Size = New System.Drawing.Size(19, 14)
        Me.picParametrizacao.TabIndex = 12
        Me.picParametrizacao.TabStop = False
        '
        'cmdLibera
        '
        Me.cmdLibera.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLibera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLibera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLibera.Location = New System.Drawing.Point(290, 39)
        Me.cmdLibera.Name = "cmdLibera"
        Me.cmdLibera.Size = New System.Drawing.Size(127, 23)
        Me.cmdLibera.TabIndex = 1
        Me.cmdLibera.TabStop = False
        Me.cmdLibera.Tag = "cmdSair"
        Me.cmdLibera.Text = "L&ibera Movimentação"
        Me.cmdLibera.UseVisualStyleBackColor = False
        Me.cmdLibera.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vbAlignCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = VBLibrary.Threed.Constants_BackStyle.vbTransparent
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vbFloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(4, 158)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureAlignCenter
        Me.pnlAviso.Size = New System.Drawing.Size(456, 19)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.Text = "Aguarde... processando a Virada Mensal."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgHabilitacaoCalculo
        '
        Me.trgHabilitacaoCalculo.AutoRedraw = True
        Me.trgHabilitacaoCalculo.Editable = True
        Me.trgHabilitacaoCalculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHabilitacaoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHabilitacaoCalculo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.suglLeft
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Tipo de Folha"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suglLeft
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 1
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridVListItem1.Data = "Adiantamento"
        SuGridVListItem1.Text = "Adiantamento"
        SuGridVListItem2.Data = "Mensal"
        SuGridVListItem2.Text = "Mensal"
        SuGridVListItem3.Data = "Complementar"
        SuGridVListItem3.Text = "Complementar"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListStyle = 17
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.VListType = SUControls.SUGridVListType.suglFixed
        SuGridColumn1.Width = 20
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suglRight
        SuGridColumn2.Header = "Seq."
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suglRight
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn6.Header = "Data do Processo"
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 20
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.suglLeft
        SuGridColumn7.Header = "Situação"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suglLeft
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 20
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.suglTrueFalse
        SuGridColumn8.Header = "Parametrização"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suglLeft
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 12
        SuGridColumn8.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        Me.trgHabilitacaoCalculo.Layouts.Add(SuGridLayout1)
        Me.trgHabilitacaoCalculo.LineInsertType = SUControls.SUGridLineInsertType.suglAppend
        Me.trgHabilitacaoCalculo.Location = New System.Drawing.Point(2, 70)
        Me.trgHabilitacaoCalculo.Name = "trgHabilitacaoCalculo"
        Me.trgHabilitacaoCalculo.Size = New System.Drawing.Size(519, 88)
        Me.trgHabilitacaoCalculo.TabIndex = 6
        '
        'trgDataPagamento
        '
        Me.trgDataPagamento.AutoRedraw = True
        Me.trgDataPagamento.Editable = True
        Me.trgDataPagamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataPagamento.KeyPreview = True
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.suglInteger
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Filial"
        SuGridColumn3.HelpButton = True
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "###"
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 9
        SuGridColumn3.ZeroIsValid = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.suglLeft
        SuGridColumn4.Header = "Nome"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suglLeft
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 46
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.suglDate
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Data de Pagamento"
        SuGridColumn5.Length = 10
        SuGridColumn5.Mask = "DD/MM/YYYY"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suglNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        Me.trgDataPagamento.Layouts.Add(SuGridLayout2)
        Me.trgDataPagamento.LineInsertType = SUControls.SUGridLineInsertType.suglAppend
        Me.trgDataPagamento.Location = New System.Drawing.Point(3, 176)
        Me.trgDataPagamento.Name = "trgDataPagamento"
        Me.trgDataPagamento.Size = New System.Drawing.Size(518, 124)
        Me.trgDataPagamento.TabIndex = 7
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Data de Competência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.suglDate
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.HelpButton = True
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(3, 44)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suglButtonsRight
        Me.mskDataCompetencia.Size = New System.Drawing.Size(195, 20)
        Me.mskDataCompetencia.TabIndex = 0
        Me.mskDataCompetencia.Version = SUControls.SUMaskButton.suglHistory
        '
        'cmdProximoDataCompetencia
        '
        Me.cmdProximoDataCompetencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoDataCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoDataCompetencia.Image = CType(resources.GetObject("cmdProximoDataCompetencia.Image"), System.Drawing.Image)
        Me.cmdProximoDataCompetencia.Location = New System.Drawing.Point(230, 44)
        Me.cmdProximoDataCompetencia.Name = "cmdProximoDataCompetencia"
        Me.cmdProximoDataCompetencia.Picture = CType(resources.GetObject("cmdProximoDataCompetencia.Picture"), System.Drawing.Image)
        Me.cmdProximoDataCompetencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoDataCompetencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoDataCompetencia.TabIndex = 4
        Me.cmdProximoDataCompetencia.TabStop = False
        Me.cmdProximoDataCompetencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoDataCompetencia.UseVisualStyleBackColor = False
        '
        'cmdDataCompetenciaAnterior
        '
        Me.cmdDataCompetenciaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataCompetenciaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataCompetenciaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataCompetenciaAnterior.Image = CType(resources.GetObject("cmdDataCompetenciaAnterior.Image"), System.Drawing.Image)
        Me.cmdDataCompetenciaAnterior.Location = New System.Drawing.Point(215, 44)
        Me.cmdDataCompetenciaAnterior.Name = "cmdDataCompetenciaAnterior"
        Me.cmdDataCompetenciaAnterior.Picture = CType(resources.GetObject("cmdDataCompetenciaAnterior.Picture"), System.Drawing.Image)
        Me.cmdDataCompetenciaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataCompetenciaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataCompetenciaAnterior.TabIndex = 3
        Me.cmdDataCompetenciaAnterior.TabStop = False
        Me.cmdDataCompetenciaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataCompetenciaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroDataCompetencia
        '
        Me.cmdPrimeiroDataCompetencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroDataCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroDataCompetencia.Image = CType(resources.GetObject("cmdPrimeiroDataCompetencia.Image"), System.Drawing.Image)
        Me.cmdPrimeiroDataCompetencia.Location = New System.Drawing.Point(198, 44)
        Me.cmdPrimeiroDataCompetencia.Name = "cmdPrimeiroDataCompetencia"
        Me.cmdPrimeiroDataCompetencia.Picture = CType(resources.GetObject("cmdPrimeiroDataCompetencia.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroDataCompetencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroDataCompetencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroDataCompetencia.TabIndex = 2
        Me.cmdPrimeiroDataCompetencia.TabStop = False
        Me.cmdPrimeiroDataCompetencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroDataCompetencia.UseVisualStyleBackColor = False
        '
        'cmdUltimoDataCompetencia
        '
        Me.cmdUltimoDataCompetencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoDataCompetencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoDataCompetencia.Image = CType(resources.GetObject("cmdUltimoDataCompetencia.Image"), System.Drawing.Image)
        Me.cmdUltimoDataCompetencia.Location = New System.Drawing.Point(247, 44)
        Me.cmdUltimoDataCompetencia.Name = "cmdUltimoDataCompetencia"
        Me.cmdUltimoDataCompetencia.Picture = CType(resources.GetObject("cmdUltimoDataCompetencia.Picture"), System.Drawing.Image)
        Me.cmdUltimoDataCompetencia.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoDataCompetencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoDataCompetencia.TabIndex = 5
        Me.cmdUltimoDataCompetencia.TabStop = False
        Me.cmdUltimoDataCompetencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoDataCompetencia.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        suButtonBarButton1.AccessKey = "G"
        suButtonBarButton1.Default = True
        suButtonBarButton1.Enabled = False
        suButtonBarButton1.Text = "Grava"
        suButtonBarButton2.AccessKey = "E"
        suButtonBarButton2.CausesValidation = False
        suButtonBarButton2.Default = True
        suButtonBarButton2.Enabled = False
        suButtonBarButton2.Text = "Exclui"
        suButtonBarButton3.AccessKey = "C"
        suButtonBarButton3.Enabled = False
        suButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        suButtonBarButton3.Text = "Cálculo OK"
        suButtonBarButton4.AccessKey = "L"
        suButtonBarButton4.CausesValidation = False
        suButtonBarButton4.Default = True
        suButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(525, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 10
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 11
        '
        'frmDataFolha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(525, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picParametrizacao)
        Me.Controls.Add(Me.cmdLibera)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.trgHabilitacaoCalculo)
        Me.Controls.Add(Me.trgDataPagamento)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.cmdProximoDataCompetencia)
        Me.Controls.Add(Me.cmdDataCompetenciaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroDataCompetencia)
        Me.Controls.Add(Me.cmdUltimoDataCompetencia)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 99770
        Me.HelpFile = frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(478, 131)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDataFolha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Habilitação do Cálculo"
        CType(Me.picParametrizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgHabilitacaoCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgDataPagamento As SUControls.SUGrid
    Public WithEvents picParametrizacao As SUControls.SUPictureBox
    Public WithEvents cmdLibera As SUControls.SUCommandButton
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    ''' <summary>
    ''' Also serves as the form's CancelButton with DialogResult Cancel, so pressing Esc acts
    ''' through this bar.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdUltimoDataCompetencia As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroDataCompetencia As SUControls.SUFocusButton
    Public WithEvents cmdDataCompetenciaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoDataCompetencia As SUControls.SUFocusButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgHabilitacaoCalculo As SUControls.SUGrid
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
#End Region

End Class
