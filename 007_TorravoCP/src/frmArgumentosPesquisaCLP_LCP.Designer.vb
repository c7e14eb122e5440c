<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgumentosPesquisaCLP_LCP
    Inherits SUControls.SUForm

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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cboTipoCampo_000 = New SUControls.SUComboBox()
        Me.cboTipoCampo_001 = New SUControls.SUComboBox()
        Me.cboTipoCadastro = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtIdentificador = New SUControls.SUMask()
        Me.txtDescricao = New SUControls.SUMask()
        Me.mskLCP_CLP = New SUControls.SUMask()
        Me.mskcdContaContabil_000 = New SUControls.SUMask()
        Me.mskcdContaContabil_001 = New SUControls.SUMask()
        Me.fraTipoLancamento = New SUControls.SUFrame()
        Me.trgTipoLancamento = New SUControls.SUGrid()
        Me.Label = New SUControls.SULabel()
        Me.lblDebito = New SUControls.SULabel()
        Me.lblCredito = New SUControls.SULabel()
        Me.Label19 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIdentificador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLCP_CLP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaContabil_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaContabil_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoLancamento.SuspendLayout()
        CType(Me.trgTipoLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoCampo_000
        '
        Me.cboTipoCampo_000.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCampo_000.ItemDataValues = "Ativado\r0\rDesativado\r0"
        Me.cboTipoCampo_000.Location = New System.Drawing.Point(103, 142)
        Me.cboTipoCampo_000.Name = "cboTipoCampo_000"
        Me.cboTipoCampo_000.Size = New System.Drawing.Size(111, 21)
        Me.cboTipoCampo_000.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCampo_000.TabIndex = 6
        '
        'cboTipoCampo_001
        '
        Me.cboTipoCampo_001.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCampo_001.ItemDataValues = "Ativado\r0\rDesativado\r0"
        Me.cboTipoCampo_001.Location = New System.Drawing.Point(103, 166)
        Me.cboTipoCampo_001.Name = "cboTipoCampo_001"
        Me.cboTipoCampo_001.Size = New System.Drawing.Size(111, 21)
        Me.cboTipoCampo_001.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCampo_001.TabIndex = 8
        '
        'cboTipoCadastro
        '
        Me.cboTipoCadastro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCadastro.Location = New System.Drawing.Point(103, 46)
        Me.cboTipoCadastro.Name = "cboTipoCadastro"
        Me.cboTipoCadastro.Size = New System.Drawing.Size(161, 21)
        Me.cboTipoCadastro.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCadastro.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(768, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'txtIdentificador
        '
        Me.txtIdentificador.Caption = "Identificador:"
        Me.txtIdentificador.ConsiderNullAsZero = False
        Me.txtIdentificador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdentificador.KeyPreview = True
        Me.txtIdentificador.Location = New System.Drawing.Point(31, 72)
        Me.txtIdentificador.MaxLength = 10
        Me.txtIdentificador.Name = "txtIdentificador"
        Me.txtIdentificador.Size = New System.Drawing.Size(233, 20)
        Me.txtIdentificador.TabIndex = 3
        '
        'txtDescricao
        '
        Me.txtDescricao.Caption = "Descrição:"
        Me.txtDescricao.ConsiderNullAsZero = False
        Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricao.KeyPreview = True
        Me.txtDescricao.Location = New System.Drawing.Point(43, 95)
        Me.txtDescricao.MaxLength = 100
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(407, 20)
        Me.txtDescricao.TabIndex = 4
        '
        'mskLCP_CLP
        '
        Me.mskLCP_CLP.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskLCP_CLP.Caption = "LCP / CLP:"
        Me.mskLCP_CLP.ConsiderNullAsZero = False
        Me.mskLCP_CLP.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskLCP_CLP.DescriptionLength = 30
        Me.mskLCP_CLP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLCP_CLP.HelpButton = True
        Me.mskLCP_CLP.KeyPreview = True
        Me.mskLCP_CLP.Location = New System.Drawing.Point(39, 118)
        Me.mskLCP_CLP.Mask = "######"
        Me.mskLCP_CLP.Name = "mskLCP_CLP"
        Me.mskLCP_CLP.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskLCP_CLP.Size = New System.Drawing.Size(473, 20)
        Me.mskLCP_CLP.TabIndex = 5
        '
        'mskcdContaContabil_000
        '
        Me.mskcdContaContabil_000.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdContaContabil_000.ConsiderNullAsZero = False
        Me.mskcdContaContabil_000.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdContaContabil_000.DescriptionLength = 30
        Me.mskcdContaContabil_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaContabil_000.HelpButton = True
        Me.mskcdContaContabil_000.KeyPreview = True
        Me.mskcdContaContabil_000.Location = New System.Drawing.Point(219, 143)
        Me.mskcdContaContabil_000.Mask = "#####"
        Me.mskcdContaContabil_000.Name = "mskcdContaContabil_000"
        Me.mskcdContaContabil_000.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdContaContabil_000.Size = New System.Drawing.Size(400, 20)
        Me.mskcdContaContabil_000.TabIndex = 7
        '
        'mskcdContaContabil_001
        '
        Me.mskcdContaContabil_001.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdContaContabil_001.ConsiderNullAsZero = False
        Me.mskcdContaContabil_001.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdContaContabil_001.DescriptionLength = 30
        Me.mskcdContaContabil_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaContabil_001.HelpButton = True
        Me.mskcdContaContabil_001.KeyPreview = True
        Me.mskcdContaContabil_001.Location = New System.Drawing.Point(219, 167)
        Me.mskcdContaContabil_001.Mask = "#####"
        Me.mskcdContaContabil_001.Name = "mskcdContaContabil_001"
        Me.mskcdContaContabil_001.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdContaContabil_001.Size = New System.Drawing.Size(400, 20)
        Me.mskcdContaContabil_001.TabIndex = 9
        '
        'fraTipoLancamento
        '
        Me.fraTipoLancamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoLancamento.Controls.Add(Me.trgTipoLancamento)
        Me.fraTipoLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoLancamento.Location = New System.Drawing.Point(9, 196)
        Me.fraTipoLancamento.Name = "fraTipoLancamento"
        Me.fraTipoLancamento.Size = New System.Drawing.Size(752, 221)
        Me.fraTipoLancamento.TabIndex = 10
        Me.fraTipoLancamento.TabStop = False
        Me.fraTipoLancamento.Text = "Tipo de Lançamento Contábil"
        '
        'trgTipoLancamento
        '
        Me.trgTipoLancamento.AutoRedraw = True
        Me.trgTipoLancamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTipoLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipoLancamento.InsertEmptyRowOnEnter = True
        Me.trgTipoLancamento.KeyPreview = True
        SUGridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn1.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 50
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgTipoLancamento.Layouts.Add(SUGridLayout1)
        Me.trgTipoLancamento.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgTipoLancamento.Location = New System.Drawing.Point(9, 16)
        Me.trgTipoLancamento.Name = "trgTipoLancamento"
        Me.trgTipoLancamento.RemoveEmptyRowOnExit = True
        Me.trgTipoLancamento.Size = New System.Drawing.Size(737, 196)
        Me.trgTipoLancamento.TabIndex = 10
        '
        'Label
        '
        Me.Label.BackColor = System.Drawing.Color.Yellow
        Me.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.Location = New System.Drawing.Point(381, 47)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(368, 22)
        Me.Label.TabIndex = 14
        Me.Label.Text = "ATENÇÃO! A TELA É REDIMENSIONADA NA FUNÇÃO SUBAJUSTATELA"
        Me.Label.Visible = False
        '
        'lblDebito
        '
        Me.lblDebito.BackColor = System.Drawing.SystemColors.Control
        Me.lblDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDebito.Location = New System.Drawing.Point(61, 146)
        Me.lblDebito.Name = "lblDebito"
        Me.lblDebito.Size = New System.Drawing.Size(41, 12)
        Me.lblDebito.TabIndex = 13
        Me.lblDebito.Text = "Débito:"
        '
        'lblCredito
        '
        Me.lblCredito.BackColor = System.Drawing.SystemColors.Control
        Me.lblCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredito.Location = New System.Drawing.Point(59, 169)
        Me.lblCredito.Name = "lblCredito"
        Me.lblCredito.Size = New System.Drawing.Size(43, 17)
        Me.lblCredito.TabIndex = 12
        Me.lblCredito.Text = "Crédito:"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(-8, 50)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(110, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Tipo de Cadastro:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmArgumentosPesquisaCLP_LCP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(768, 421)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoCampo_000)
        Me.Controls.Add(Me.cboTipoCampo_001)
        Me.Controls.Add(Me.cboTipoCadastro)
        Me.Controls.Add(Me.txtIdentificador)
        Me.Controls.Add(Me.txtDescricao)
        Me.Controls.Add(Me.mskLCP_CLP)
        Me.Controls.Add(Me.mskcdContaContabil_000)
        Me.Controls.Add(Me.mskcdContaContabil_001)
        Me.Controls.Add(Me.fraTipoLancamento)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.lblDebito)
        Me.Controls.Add(Me.lblCredito)
        Me.Controls.Add(Me.Label19)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(223, 408)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmArgumentosPesquisaCLP_LCP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos para Pesquisa do CLP/LCP"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIdentificador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLCP_CLP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaContabil_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaContabil_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoLancamento.ResumeLayout(False)
        CType(Me.trgTipoLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public cboTipoCampo As VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)
    Public mskcdContaContabil As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public WithEvents cboTipoCampo_000 As SUControls.SUComboBox
    Public WithEvents cboTipoCampo_001 As SUControls.SUComboBox
    Public WithEvents cboTipoCadastro As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtIdentificador As SUControls.SUMask
    Public WithEvents txtDescricao As SUControls.SUMask
    Public WithEvents mskLCP_CLP As SUControls.SUMask
    Public WithEvents mskcdContaContabil_000 As SUControls.SUMask
    Public WithEvents mskcdContaContabil_001 As SUControls.SUMask
    Public WithEvents fraTipoLancamento As SUControls.SUFrame
    Public WithEvents trgTipoLancamento As SUControls.SUGrid
    Public WithEvents Label As SUControls.SULabel
    Public WithEvents lblDebito As SUControls.SULabel
    Public WithEvents lblCredito As SUControls.SULabel
    Public WithEvents Label19 As SUControls.SULabel
End Class
