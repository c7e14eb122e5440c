<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTCMGVerbas
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtPublicacaoLei = New SUControls.SUMask()
        Me.mskNumeroLei = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskvlTetoRemuneratorio = New SUControls.SUMask()
        Me.mskdsJustificativa = New SUControls.SUMask()
        Me.SSTabVerbas = New SUControls.SUSSTab()
        Me.SSTabVerbas_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Frame1 = New SUControls.SUFrame()
        Me.cboFiltroRemuneracao = New SUControls.SUComboBox()
        Me.trgRemuneracao = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgDescontos = New SUControls.SUGrid()
        Me.Frame3 = New SUControls.SUFrame()
        Me.cboFiltroDescontos = New SUControls.SUComboBox()
        Me.SSTabVerbas_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgDeducoesTetoRemun = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtCompetencia = New SUControls.SUMask()
        CType(Me.mskDtPublicacaoLei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroLei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskvlTetoRemuneratorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas.SuspendLayout()
        Me.SSTabVerbas_TabPage0.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.trgRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage1.SuspendLayout()
        CType(Me.trgDescontos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.SSTabVerbas_TabPage2.SuspendLayout()
        CType(Me.trgDeducoesTetoRemun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtPublicacaoLei
        '
        Me.mskDtPublicacaoLei.Caption = "Data da publicação da lei:"
        Me.mskDtPublicacaoLei.ConsiderNullAsZero = False
        Me.mskDtPublicacaoLei.DataType = SUControls.SUMaskDataType.DataHora
        Me.mskDtPublicacaoLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPublicacaoLei.HelpButton = True
        Me.mskDtPublicacaoLei.KeyPreview = True
        Me.mskDtPublicacaoLei.Location = New System.Drawing.Point(432, 96)
        Me.mskDtPublicacaoLei.Mask = "DD/MM/YYYY"
        Me.mskDtPublicacaoLei.Name = "mskDtPublicacaoLei"
        Me.mskDtPublicacaoLei.Size = New System.Drawing.Size(229, 20)
        Me.mskDtPublicacaoLei.TabIndex = 3
        Me.mskDtPublicacaoLei.Version = SUControls.SUMaskButton.Calendario
        '
        'mskNumeroLei
        '
        Me.mskNumeroLei.Caption = "Número da lei:"
        Me.mskNumeroLei.ConsiderNullAsZero = False
        Me.mskNumeroLei.DataType = SUControls.SUMaskDataType.Inteiro
        Me.mskNumeroLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroLei.KeyPreview = True
        Me.mskNumeroLei.Location = New System.Drawing.Point(240, 96)
        Me.mskNumeroLei.Mask = "########"
        Me.mskNumeroLei.Name = "mskNumeroLei"
        Me.mskNumeroLei.Scrollbars = SUControls.SUMaskScrollbars.AlignCenter
        Me.mskNumeroLei.Size = New System.Drawing.Size(137, 20)
        Me.mskNumeroLei.TabIndex = 2
        Me.mskNumeroLei.Visible = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskvlTetoRemuneratorio)
        Me.Frame2.Controls.Add(Me.mskdsJustificativa)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 80)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(745, 113)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Teto Remuneratório"
        '
        'mskvlTetoRemuneratorio
        '
        Me.mskvlTetoRemuneratorio.Caption = "Valor:"
        Me.mskvlTetoRemuneratorio.ConsiderNullAsZero = False
        Me.mskvlTetoRemuneratorio.DataType = SUControls.SUMaskDataType.Inteiro
        Me.mskvlTetoRemuneratorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlTetoRemuneratorio.KeyPreview = True
        Me.mskvlTetoRemuneratorio.Location = New System.Drawing.Point(100, 16)
        Me.mskvlTetoRemuneratorio.Mask = "#######0,00"
        Me.mskvlTetoRemuneratorio.Name = "mskvlTetoRemuneratorio"
        Me.mskvlTetoRemuneratorio.Scrollbars = SUControls.SUMaskScrollbars.AlignCenter
        Me.mskvlTetoRemuneratorio.Size = New System.Drawing.Size(114, 20)
        Me.mskvlTetoRemuneratorio.TabIndex = 1
        '
        'mskdsJustificativa
        '
        Me.mskdsJustificativa.Caption = "Justificativa da Alteração:"
        Me.mskdsJustificativa.ConsiderNullAsZero = False
        Me.mskdsJustificativa.Enabled = False
        Me.mskdsJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsJustificativa.KeyPreview = True
        Me.mskdsJustificativa.Location = New System.Drawing.Point(4, 48)
        Me.mskdsJustificativa.MaxLength = 100
        Me.mskdsJustificativa.MultiLine = True
        Me.mskdsJustificativa.Name = "mskdsJustificativa"
        Me.mskdsJustificativa.Scrollbars = SUControls.SUMaskScrollbars.AlignCenter
        Me.mskdsJustificativa.Size = New System.Drawing.Size(737, 59)
        Me.mskdsJustificativa.TabIndex = 4
        '
        'SSTabVerbas
        '
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage0)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage1)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage2)
        Me.SSTabVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabVerbas.Location = New System.Drawing.Point(8, 200)
        Me.SSTabVerbas.Multiline = True
        Me.SSTabVerbas.Name = "SSTabVerbas"
        Me.SSTabVerbas.SelectedIndex = 0
        Me.SSTabVerbas.ShowToolTips = True
        Me.SSTabVerbas.Size = New System.Drawing.Size(745, 305)
        Me.SSTabVerbas.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabVerbas.Tab = 0
        Me.SSTabVerbas.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabVerbas.TabIndex = 11
        Me.SSTabVerbas.TabMaxWidth = 0!
        Me.SSTabVerbas.TabStop = False
        '
        'SSTabVerbas_TabPage0
        '
        Me.SSTabVerbas_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.Frame1)
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.trgRemuneracao)
        Me.SSTabVerbas_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage0.Name = "SSTabVerbas_TabPage0"
        Me.SSTabVerbas_TabPage0.Size = New System.Drawing.Size(737, 277)
        Me.SSTabVerbas_TabPage0.TabIndex = 0
        Me.SSTabVerbas_TabPage0.Text = "Remuneração"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cboFiltroRemuneracao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(729, 49)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Exibir apenas as verbas do Tipo de Remuneração do TCE"
        '
        'cboFiltroRemuneracao
        '
        Me.cboFiltroRemuneracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiltroRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFiltroRemuneracao.Location = New System.Drawing.Point(16, 16)
        Me.cboFiltroRemuneracao.Name = "cboFiltroRemuneracao"
        Me.cboFiltroRemuneracao.Size = New System.Drawing.Size(704, 21)
        Me.cboFiltroRemuneracao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFiltroRemuneracao.TabIndex = 5
        '
        'trgRemuneracao
        '
        Me.trgRemuneracao.AutoRedraw = True
        Me.trgRemuneracao.Editable = True
        Me.trgRemuneracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRemuneracao.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Nenhuma
        SUGridColumn1.VListStyle = SUControls.SUGridVerbList.Suggest
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgRemuneracao.Layouts.Add(SUGridLayout1)
        Me.trgRemuneracao.LineInsertType = SUControls.SUGridLineInsertType.LinhaEmBranco
        Me.trgRemuneracao.Location = New System.Drawing.Point(8, 68)
        Me.trgRemuneracao.Name = "trgRemuneracao"
        Me.trgRemuneracao.RemoveEmptyRowOnExit = True
        Me.trgRemuneracao.Size = New System.Drawing.Size(729, 196)
        Me.trgRemuneracao.TabIndex = 6
        '
        'SSTabVerbas_TabPage1
        '
        Me.SSTabVerbas_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.trgDescontos)
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.Frame3)
        Me.SSTabVerbas_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage1.Name = "SSTabVerbas_TabPage1"
        Me.SSTabVerbas_TabPage1.Size = New System.Drawing.Size(737, 277)
        Me.SSTabVerbas_TabPage1.TabIndex = 1
        Me.SSTabVerbas_TabPage1.Text = "Descontos"
        '
        'trgDescontos
        '
        Me.trgDescontos.AutoRedraw = True
        Me.trgDescontos.Editable = True
        Me.trgDescontos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDescontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDescontos.KeyPreview = True
        SUGridColumn2.Editable = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Nenhuma
        SUGridColumn2.VListStyle = SUControls.SUGridVerbList.Suggest
        SUGridColumn2.Width = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.trgDescontos.Layouts.Add(SUGridLayout2)
        Me.trgDescontos.LineInsertType = SUControls.SUGridLineInsertType.LinhaEmBranco
        Me.trgDescontos.Location = New System.Drawing.Point(8, 68)
        Me.trgDescontos.Name = "trgDescontos"
        Me.trgDescontos.RemoveEmptyRowOnExit = True
        Me.trgDescontos.Size = New System.Drawing.Size(729, 196)
        Me.trgDescontos.TabIndex = 9
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.cboFiltroDescontos)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(729, 49)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Exibir apenas as verbas do Tipo de Descontos do TCE"
        '
        'cboFiltroDescontos
        '
        Me.cboFiltroDescontos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiltroDescontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFiltroDescontos.Location = New System.Drawing.Point(16, 16)
        Me.cboFiltroDescontos.Name = "cboFiltroDescontos"
        Me.cboFiltroDescontos.Size = New System.Drawing.Size(708, 21)
        Me.cboFiltroDescontos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFiltroDescontos.TabIndex = 7
        '
        'SSTabVerbas_TabPage2
        '
        Me.SSTabVerbas_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage2.Controls.Add(Me.trgDeducoesTetoRemun)
        Me.SSTabVerbas_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage2.Name = "SSTabVerbas_TabPage2"
        Me.SSTabVerbas_TabPage2.Size = New System.Drawing.Size(737, 277)
        Me.SSTabVerbas_TabPage2.TabIndex = 2
        Me.SSTabVerbas_TabPage2.Text = "Deduções do Teto Remuneratório"
        '
        'trgDeducoesTetoRemun
        '
        Me.trgDeducoesTetoRemun.AutoRedraw = True
        Me.trgDeducoesTetoRemun.Editable = True
        Me.trgDeducoesTetoRemun.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDeducoesTetoRemun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDeducoesTetoRemun.KeyPreview = True
        SUGridColumn4.Editable = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Nenhuma
        SUGridColumn4.VListStyle = SUControls.SUGridVerbList.Suggest
        SUGridColumn4.Width = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn4)
        Me.trgDeducoesTetoRemun.Layouts.Add(SUGridLayout4)
        Me.trgDeducoesTetoRemun.LineInsertType = SUControls.SUGridLineInsertType.LinhaEmBranco
        Me.trgDeducoesTetoRemun.Location = New System.Drawing.Point(8, 16)
        Me.trgDeducoesTetoRemun.Name = "trgDeducoesTetoRemun"
        Me.trgDeducoesTetoRemun.RemoveEmptyRowOnExit = True
        Me.trgDeducoesTetoRemun.Size = New System.Drawing.Size(729, 250)
        Me.trgDeducoesTetoRemun.TabIndex = 10
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(759, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.DataHora
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(12, 48)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.AlignCenter
        Me.mskdtCompetencia.Size = New System.Drawing.Size(154, 20)
        Me.mskdtCompetencia.TabIndex = 0
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.Calendario
        '
        'frmTCMGVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(759, 510)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtPublicacaoLei)
        Me.Controls.Add(Me.mskNumeroLei)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.SSTabVerbas)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.HelpContextID = 897000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(264, 88)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMGVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.mskDtPublicacaoLei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroLei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskvlTetoRemuneratorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas.ResumeLayout(False)
        Me.SSTabVerbas_TabPage0.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage1.ResumeLayout(False)
        CType(Me.trgDescontos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.SSTabVerbas_TabPage2.ResumeLayout(False)
        CType(Me.trgDeducoesTetoRemun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskDtPublicacaoLei As SUControls.SUMask
    Public WithEvents mskNumeroLei As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskvlTetoRemuneratorio As SUControls.SUMask
    Public WithEvents mskdsJustificativa As SUControls.SUMask
    Public WithEvents SSTabVerbas As SUControls.SUSSTab
    Public WithEvents SSTabVerbas_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents cboFiltroRemuneracao As SUControls.SUComboBox
    Public WithEvents trgRemuneracao As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgDescontos As SUControls.SUGrid
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents cboFiltroDescontos As SUControls.SUComboBox
    Public WithEvents SSTabVerbas_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgDeducoesTetoRemun As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtCompetencia As SUControls.SUMask
End Class
