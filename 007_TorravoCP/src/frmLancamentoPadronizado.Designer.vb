<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLancamentoPadronizado
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLancamentoPadronizado))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.fraConfiguracoes = New SUControls.SUFrame()
        Me.trgConfiguracoes = New SUControls.SUGrid()
        Me.chkinFixa = New SUControls.SUCheckBox()
        Me.cboTipoCampo_001 = New SUControls.SUComboBox()
        Me.cboTipoCampo_000 = New SUControls.SUComboBox()
        Me.cmdBusca = New SUControls.SUFocusButton()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtVigencia = New SUControls.SUMask()
        Me.txtdsLancamento = New SUControls.SUMask()
        Me.txtIdentificador = New SUControls.SUMask()
        Me.mskcdLancamento = New SUControls.SUMask()
        Me.mskcdContaContabil_000 = New SUControls.SUMask()
        Me.mskcdContaContabil_001 = New SUControls.SUMask()
        Me.fraTipoLancamento = New SUControls.SUFrame()
        Me.trgTipoLancamento = New SUControls.SUGrid()
        Me.lblCredito = New SUControls.SULabel()
        Me.lblDebito = New SUControls.SULabel()
        Me.lblSituacao = New SUControls.SULabel()
        Me.fraConfiguracoes.SuspendLayout()
        CType(Me.trgConfiguracoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIdentificador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaContabil_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaContabil_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoLancamento.SuspendLayout()
        CType(Me.trgTipoLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraConfiguracoes
        '
        Me.fraConfiguracoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraConfiguracoes.Controls.Add(Me.trgConfiguracoes)
        Me.fraConfiguracoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConfiguracoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraConfiguracoes.Location = New System.Drawing.Point(13, 139)
        Me.fraConfiguracoes.Name = "fraConfiguracoes"
        Me.fraConfiguracoes.Size = New System.Drawing.Size(752, 73)
        Me.fraConfiguracoes.TabIndex = 10
        Me.fraConfiguracoes.TabStop = False
        Me.fraConfiguracoes.Text = "Configurações"
        '
        'trgConfiguracoes
        '
        Me.trgConfiguracoes.AutoRedraw = True
        Me.trgConfiguracoes.FillStyle = CType(0, Short)
        Me.trgConfiguracoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConfiguracoes.InsertEmptyRowOnEnter = True
        Me.trgConfiguracoes.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.alLeft
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.alLeft
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 50
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgConfiguracoes.Layouts.Add(SuGridLayout1)
        Me.trgConfiguracoes.LineInsertType = SUControls.SUGridLineInsertType.itAppend
        Me.trgConfiguracoes.Location = New System.Drawing.Point(9, 16)
        Me.trgConfiguracoes.Name = "trgConfiguracoes"
        Me.trgConfiguracoes.RemoveEmptyRowOnExit = True
        Me.trgConfiguracoes.Size = New System.Drawing.Size(737, 49)
        Me.trgConfiguracoes.TabIndex = 10
        '
        'chkinFixa
        '
        Me.chkinFixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFixa.Location = New System.Drawing.Point(709, 44)
        Me.chkinFixa.Name = "chkinFixa"
        Me.chkinFixa.Size = New System.Drawing.Size(65, 18)
        Me.chkinFixa.TabIndex = 3
        Me.chkinFixa.Text = "Pa&drão"
        Me.chkinFixa.UseVisualStyleBackColor = False
        '
        'cboTipoCampo_001
        '
        Me.cboTipoCampo_001.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCampo_001.ItemDataValues = "Ativado\r0\rDesativado\r0"
        Me.cboTipoCampo_001.Location = New System.Drawing.Point(64, 114)
        Me.cboTipoCampo_001.Name = "cboTipoCampo_001"
        Me.cboTipoCampo_001.Size = New System.Drawing.Size(111, 21)
        Me.cboTipoCampo_001.Style = CType(2, Short)
        Me.cboTipoCampo_001.TabIndex = 8
        '
        'cboTipoCampo_000
        '
        Me.cboTipoCampo_000.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCampo_000.ItemDataValues = "Ativado\r0\rDesativado\r0"
        Me.cboTipoCampo_000.Location = New System.Drawing.Point(64, 90)
        Me.cboTipoCampo_000.Name = "cboTipoCampo_000"
        Me.cboTipoCampo_000.Size = New System.Drawing.Size(111, 21)
        Me.cboTipoCampo_000.Style = CType(2, Short)
        Me.cboTipoCampo_000.TabIndex = 6
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBusca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.Image = CType(resources.GetObject("cmdBusca.Image"), System.Drawing.Image)
        Me.cmdBusca.Location = New System.Drawing.Point(316, 45)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Picture = CType(resources.GetObject("cmdBusca.Picture"), System.Drawing.Image)
        Me.cmdBusca.Size = New System.Drawing.Size(19, 19)
        Me.cmdBusca.Style = CType(1, Short)
        Me.cmdBusca.TabIndex = 14
        Me.cmdBusca.TabStop = False
        Me.cmdBusca.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdBusca, "Vigências dos Lançamentos Contábeis Padronizados")
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.ItemDataValues = "Ativado\r0\rDesativado\r0"
        Me.cboSituacao.Location = New System.Drawing.Point(408, 41)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(129, 21)
        Me.cboSituacao.Style = CType(2, Short)
        Me.cboSituacao.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Anotações Técnicas"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(770, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'mskdtVigencia
        '
        Me.mskdtVigencia.Caption = "A partir de:"
        Me.mskdtVigencia.ConsiderNullAsZero = False
        Me.mskdtVigencia.DataType = CType(2, Short)
        Me.mskdtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtVigencia.HelpButton = True
        Me.mskdtVigencia.KeyPreview = True
        Me.mskdtVigencia.Location = New System.Drawing.Point(152, 45)
        Me.mskdtVigencia.Mask = "DD/MM/YYYY"
        Me.mskdtVigencia.Name = "mskdtVigencia"
        Me.mskdtVigencia.Scrollbars = CType(4, Short)
        Me.mskdtVigencia.Size = New System.Drawing.Size(164, 20)
        Me.mskdtVigencia.TabIndex = 1
        Me.mskdtVigencia.Version = CType(1, Short)
        '
        'txtdsLancamento
        '
        Me.txtdsLancamento.Caption = "Descrição:"
        Me.txtdsLancamento.ConsiderNullAsZero = False
        Me.txtdsLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLancamento.KeyPreview = True
        Me.txtdsLancamento.Location = New System.Drawing.Point(4, 68)
        Me.txtdsLancamento.MaxLength = 100
        Me.txtdsLancamento.Name = "txtdsLancamento"
        Me.txtdsLancamento.Size = New System.Drawing.Size(533, 20)
        Me.txtdsLancamento.TabIndex = 4
        '
        'txtIdentificador
        '
        Me.txtIdentificador.Caption = "Identificador LCP:"
        Me.txtIdentificador.ConsiderNullAsZero = False
        Me.txtIdentificador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdentificador.KeyPreview = True
        Me.txtIdentificador.Location = New System.Drawing.Point(547, 68)
        Me.txtIdentificador.MaxLength = 10
        Me.txtIdentificador.Name = "txtIdentificador"
        Me.txtIdentificador.Size = New System.Drawing.Size(220, 20)
        Me.txtIdentificador.TabIndex = 5
        '
        'mskcdLancamento
        '
        Me.mskcdLancamento.Alignment = CType(1, Short)
        Me.mskcdLancamento.Caption = "Código:"
        Me.mskcdLancamento.ConsiderNullAsZero = False
        Me.mskcdLancamento.DataType = CType(1, Short)
        Me.mskcdLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLancamento.HelpButton = True
        Me.mskcdLancamento.KeyPreview = True
        Me.mskcdLancamento.Location = New System.Drawing.Point(20, 45)
        Me.mskcdLancamento.Mask = "######"
        Me.mskcdLancamento.Name = "mskcdLancamento"
        Me.mskcdLancamento.Scrollbars = CType(4, Short)
        Me.mskcdLancamento.Size = New System.Drawing.Size(121, 20)
        Me.mskcdLancamento.TabIndex = 0
        '
        'mskcdContaContabil_000
        '
        Me.mskcdContaContabil_000.Alignment = CType(1, Short)
        Me.mskcdContaContabil_000.ConsiderNullAsZero = False
        Me.mskcdContaContabil_000.DataType = CType(1, Short)
        Me.mskcdContaContabil_000.DescriptionLength = 47
        Me.mskcdContaContabil_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaContabil_000.HelpButton = True
        Me.mskcdContaContabil_000.KeyPreview = True
        Me.mskcdContaContabil_000.Location = New System.Drawing.Point(180, 91)
        Me.mskcdContaContabil_000.Mask = "#####"
        Me.mskcdContaContabil_000.Name = "mskcdContaContabil_000"
        Me.mskcdContaContabil_000.Scrollbars = CType(4, Short)
        Me.mskcdContaContabil_000.Size = New System.Drawing.Size(587, 20)
        Me.mskcdContaContabil_000.TabIndex = 7
        '
        'mskcdContaContabil_001
        '
        Me.mskcdContaContabil_001.Alignment = CType(1, Short)
        Me.mskcdContaContabil_001.ConsiderNullAsZero = False
        Me.mskcdContaContabil_001.DataType = CType(1, Short)
        Me.mskcdContaContabil_001.DescriptionLength = 47
        Me.mskcdContaContabil_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaContabil_001.HelpButton = True
        Me.mskcdContaContabil_001.KeyPreview = True
        Me.mskcdContaContabil_001.Location = New System.Drawing.Point(180, 115)
        Me.mskcdContaContabil_001.Mask = "#####"
        Me.mskcdContaContabil_001.Name = "mskcdContaContabil_001"
        Me.mskcdContaContabil_001.Scrollbars = CType(4, Short)
        Me.mskcdContaContabil_001.Size = New System.Drawing.Size(587, 20)
        Me.mskcdContaContabil_001.TabIndex = 9
        '
        'fraTipoLancamento
        '
        Me.fraTipoLancamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoLancamento.Controls.Add(Me.trgTipoLancamento)
        Me.fraTipoLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoLancamento.Location = New System.Drawing.Point(13, 218)
        Me.fraTipoLancamento.Name = "fraTipoLancamento"
        Me.fraTipoLancamento.Size = New System.Drawing.Size(752, 241)
        Me.fraTipoLancamento.TabIndex = 11
        Me.fraTipoLancamento.TabStop = False
        Me.fraTipoLancamento.Text = "Tipo de Lançamento Contábil"
        '
        'trgTipoLancamento
        '
        Me.trgTipoLancamento.AutoRedraw = True
        Me.trgTipoLancamento.FillStyle = CType(0, Short)
        Me.trgTipoLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipoLancamento.InsertEmptyRowOnEnter = True
        Me.trgTipoLancamento.KeyPreview = True
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.alLeft
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.alLeft
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 50
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn2)
        Me.trgTipoLancamento.Layouts.Add(SuGridLayout2)
        Me.trgTipoLancamento.LineInsertType = SUControls.SUGridLineInsertType.itAppend
        Me.trgTipoLancamento.Location = New System.Drawing.Point(9, 16)
        Me.trgTipoLancamento.Name = "trgTipoLancamento"
        Me.trgTipoLancamento.RemoveEmptyRowOnExit = True
        Me.trgTipoLancamento.Size = New System.Drawing.Size(737, 217)
        Me.trgTipoLancamento.TabIndex = 11
        '
        'lblCredito
        '
        Me.lblCredito.BackColor = System.Drawing.SystemColors.Control
        Me.lblCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredito.Location = New System.Drawing.Point(19, 117)
        Me.lblCredito.Name = "lblCredito"
        Me.lblCredito.Size = New System.Drawing.Size(43, 17)
        Me.lblCredito.TabIndex = 16
        Me.lblCredito.Text = "Crédito:"
        '
        'lblDebito
        '
        Me.lblDebito.BackColor = System.Drawing.SystemColors.Control
        Me.lblDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDebito.Location = New System.Drawing.Point(19, 94)
        Me.lblDebito.Name = "lblDebito"
        Me.lblDebito.Size = New System.Drawing.Size(41, 12)
        Me.lblDebito.TabIndex = 15
        Me.lblDebito.Text = "Débito:"
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = CType(0, Short)
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(351, 45)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(53, 13)
        Me.lblSituacao.TabIndex = 13
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLancamentoPadronizado
        '
        Me.BorderStyle = CType(1, System.Windows.Forms.FormBorderStyle)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(770, 463)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraConfiguracoes)
        Me.Controls.Add(Me.chkinFixa)
        Me.Controls.Add(Me.cboTipoCampo_001)
        Me.Controls.Add(Me.cboTipoCampo_000)
        Me.Controls.Add(Me.cmdBusca)
        Me.Controls.Add(Me.cboSituacao)
        Me.Controls.Add(Me.mskdtVigencia)
        Me.Controls.Add(Me.txtdsLancamento)
        Me.Controls.Add(Me.txtIdentificador)
        Me.Controls.Add(Me.mskcdLancamento)
        Me.Controls.Add(Me.mskcdContaContabil_000)
        Me.Controls.Add(Me.mskcdContaContabil_001)
        Me.Controls.Add(Me.fraTipoLancamento)
        Me.Controls.Add(Me.lblCredito)
        Me.Controls.Add(Me.lblDebito)
        Me.Controls.Add(Me.lblSituacao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(359, 145)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmLancamentoPadronizado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lançamentos Contábeis Padronizados"
        Me.fraConfiguracoes.ResumeLayout(False)
        CType(Me.trgConfiguracoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIdentificador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaContabil_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaContabil_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoLancamento.ResumeLayout(False)
        CType(Me.trgTipoLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public cboTipoCampo As VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)
    Public mskcdContaContabil As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public WithEvents fraConfiguracoes As SUControls.SUFrame
    Public WithEvents trgConfiguracoes As SUControls.SUGrid
    Public WithEvents chkinFixa As SUControls.SUCheckBox
    Public WithEvents cboTipoCampo_001 As SUControls.SUComboBox
    Public WithEvents cboTipoCampo_000 As SUControls.SUComboBox
    Public WithEvents cmdBusca As SUControls.SUFocusButton
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtVigencia As SUControls.SUMask
    Public WithEvents txtdsLancamento As SUControls.SUMask
    Public WithEvents txtIdentificador As SUControls.SUMask
    Public WithEvents mskcdLancamento As SUControls.SUMask
    Public WithEvents mskcdContaContabil_000 As SUControls.SUMask
    Public WithEvents mskcdContaContabil_001 As SUControls.SUMask
    Public WithEvents fraTipoLancamento As SUControls.SUFrame
    Public WithEvents trgTipoLancamento As SUControls.SUGrid
    Public WithEvents lblCredito As SUControls.SULabel
    Public WithEvents lblDebito As SUControls.SULabel
    Public WithEvents lblSituacao As SUControls.SULabel
End Class
