<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetalhamentoContaCorrenteTCE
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.tabDetalhamento = New SUControls.SUTab
        Me.tabDetalhamento_TabPage0 = New System.Windows.Forms.TabPage
        Me.fraDetalhamento = New SUControls.SUFrameNoBorder
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        Me.trgDetalhamento = New SUControls.SUGrid
        Me.tabDetalhamento_TabPage1 = New System.Windows.Forms.TabPage
        Me.trgIdentificadorReceita = New SUControls.SUGrid
        Me.fraDefinicao = New SUControls.SUFrame
        Me.mskcdContaContabil = New SUControls.SUMask
        Me.mskcdContaCorrente = New SUControls.SUMask
        Me.mskLCP = New SUControls.SUMask
        Me.lbldsSaldoImplantacao = New SUControls.SULabel
        Me.lblvlSaldoImplantacao = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.tabDetalhamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDetalhamento.SuspendLayout()
        Me.tabDetalhamento_TabPage0.SuspendLayout()
        Me.fraDetalhamento.SuspendLayout()
        CType(Me.trgDetalhamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDetalhamento_TabPage1.SuspendLayout()
        CType(Me.trgIdentificadorReceita, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDefinicao.SuspendLayout()
        CType(Me.mskcdContaContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLCP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabDetalhamento
        '
        Me.tabDetalhamento.Controls.Add(Me.tabDetalhamento_TabPage0)
        Me.tabDetalhamento.Controls.Add(Me.tabDetalhamento_TabPage1)
        Me.tabDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabDetalhamento.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabDetalhamento.Location = New System.Drawing.Point(1, 118)
        Me.tabDetalhamento.Multiline = True
        Me.tabDetalhamento.Name = "tabDetalhamento"
        Me.tabDetalhamento.SelectedIndex = 0
        Me.tabDetalhamento.ShowToolTips = True
        Me.tabDetalhamento.Size = New System.Drawing.Size(787, 449)
        Me.tabDetalhamento.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabDetalhamento.Tab = 0
        Me.tabDetalhamento.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabDetalhamento.TabIndex = 1
        Me.tabDetalhamento.TabMaxWidth = 0!
        '
        'tabDetalhamento_TabPage0
        '
        Me.tabDetalhamento_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabDetalhamento_TabPage0.Controls.Add(Me.fraDetalhamento)
        Me.tabDetalhamento_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabDetalhamento_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabDetalhamento_TabPage0.Name = "tabDetalhamento_TabPage0"
        Me.tabDetalhamento_TabPage0.Size = New System.Drawing.Size(779, 423)
        Me.tabDetalhamento_TabPage0.TabIndex = 0
        Me.tabDetalhamento_TabPage0.Text = "Detalhamento"
        '
        'fraDetalhamento
        '
        Me.fraDetalhamento.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.fraDetalhamento.Controls.Add(Me.SuTabAssist2)
        Me.fraDetalhamento.Controls.Add(Me.trgDetalhamento)
        Me.fraDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDetalhamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDetalhamento.Location = New System.Drawing.Point(5, 6)
        Me.fraDetalhamento.Name = "fraDetalhamento"
        Me.fraDetalhamento.Size = New System.Drawing.Size(771, 415)
        Me.fraDetalhamento.TabIndex = 1
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.AutoSelectNextControl = True
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(601, 338)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(100, 13)
        Me.SuTabAssist2.TabIndex = 1
        Me.SuTabAssist2.TabObject = "tabDetalhamento"
        Me.SuTabAssist2.TabPage = 0
        '
        'trgDetalhamento
        '
        Me.trgDetalhamento.AutoRedraw = True
        Me.trgDetalhamento.Editable = True
        Me.trgDetalhamento.FillStyle = 0
        Me.trgDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDetalhamento.InsertEmptyRowOnEnter = True
        Me.trgDetalhamento.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "Elemento"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Unknown
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 30
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdo"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Unknown
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 35
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Unknown
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 30
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgDetalhamento.Layouts.Add(SuGridLayout1)
        Me.trgDetalhamento.LineInsertType = SUControls.SUGridLineInsertType.Edit
        Me.trgDetalhamento.Location = New System.Drawing.Point(0, 0)
        Me.trgDetalhamento.Name = "trgDetalhamento"
        Me.trgDetalhamento.RemoveEmptyRowOnExit = True
        Me.trgDetalhamento.Size = New System.Drawing.Size(768, 412)
        Me.trgDetalhamento.TabIndex = 0
        '
        'tabDetalhamento_TabPage1
        '
        Me.tabDetalhamento_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabDetalhamento_TabPage1.Controls.Add(Me.trgIdentificadorReceita)
        Me.tabDetalhamento_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabDetalhamento_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabDetalhamento_TabPage1.Name = "tabDetalhamento_TabPage1"
        Me.tabDetalhamento_TabPage1.Size = New System.Drawing.Size(779, 423)
        Me.tabDetalhamento_TabPage1.TabIndex = 1
        Me.tabDetalhamento_TabPage1.Text = "Identificador de Receita"
        '
        'trgIdentificadorReceita
        '
        Me.trgIdentificadorReceita.AutoRedraw = True
        Me.trgIdentificadorReceita.FillStyle = 0
        Me.trgIdentificadorReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIdentificadorReceita.InsertEmptyRowOnEnter = True
        Me.trgIdentificadorReceita.KeyPreview = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Unknown
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 30
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn4)
        Me.trgIdentificadorReceita.Layouts.Add(SuGridLayout2)
        Me.trgIdentificadorReceita.LineInsertType = SUControls.SUGridLineInsertType.Edit
        Me.trgIdentificadorReceita.Location = New System.Drawing.Point(7, 7)
        Me.trgIdentificadorReceita.Name = "trgIdentificadorReceita"
        Me.trgIdentificadorReceita.RemoveEmptyRowOnExit = True
        Me.trgIdentificadorReceita.Size = New System.Drawing.Size(761, 340)
        Me.trgIdentificadorReceita.TabIndex = 2
        '
        'fraDefinicao
        '
        Me.fraDefinicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDefinicao.Controls.Add(Me.mskcdContaContabil)
        Me.fraDefinicao.Controls.Add(Me.mskcdContaCorrente)
        Me.fraDefinicao.Controls.Add(Me.mskLCP)
        Me.fraDefinicao.Controls.Add(Me.lbldsSaldoImplantacao)
        Me.fraDefinicao.Controls.Add(Me.lblvlSaldoImplantacao)
        Me.fraDefinicao.Enabled = False
        Me.fraDefinicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDefinicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDefinicao.Location = New System.Drawing.Point(3, 37)
        Me.fraDefinicao.Name = "fraDefinicao"
        Me.fraDefinicao.Size = New System.Drawing.Size(785, 80)
        Me.fraDefinicao.TabIndex = 0
        Me.fraDefinicao.TabStop = False
        Me.fraDefinicao.Text = "Definição"
        '
        'mskcdContaContabil
        '
        Me.mskcdContaContabil.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdContaContabil.Caption = "Conta Contábil:"
        Me.mskcdContaContabil.ConsiderNullAsZero = False
        Me.mskcdContaContabil.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdContaContabil.DescriptionLength = 45
        Me.mskcdContaContabil.Enabled = False
        Me.mskcdContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaContabil.KeyPreview = True
        Me.mskcdContaContabil.Location = New System.Drawing.Point(13, 37)
        Me.mskcdContaContabil.Mask = "######"
        Me.mskcdContaContabil.Name = "mskcdContaContabil"
        Me.mskcdContaContabil.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdContaContabil.Size = New System.Drawing.Size(635, 20)
        Me.mskcdContaContabil.TabIndex = 1
        '
        'mskcdContaCorrente
        '
        Me.mskcdContaCorrente.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdContaCorrente.Caption = "Conta Corrente:"
        Me.mskcdContaCorrente.ConsiderNullAsZero = False
        Me.mskcdContaCorrente.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdContaCorrente.DescriptionLength = 45
        Me.mskcdContaCorrente.Enabled = False
        Me.mskcdContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaCorrente.KeyPreview = True
        Me.mskcdContaCorrente.Location = New System.Drawing.Point(9, 16)
        Me.mskcdContaCorrente.Mask = "####"
        Me.mskcdContaCorrente.Name = "mskcdContaCorrente"
        Me.mskcdContaCorrente.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdContaCorrente.Size = New System.Drawing.Size(639, 20)
        Me.mskcdContaCorrente.TabIndex = 0
        '
        'mskLCP
        '
        Me.mskLCP.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskLCP.Caption = "LCP:"
        Me.mskLCP.ConsiderNullAsZero = False
        Me.mskLCP.DataType = SUControls.SUMaskDataType.Integer
        Me.mskLCP.DescriptionLength = 25
        Me.mskLCP.Enabled = False
        Me.mskLCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLCP.KeyPreview = True
        Me.mskLCP.Location = New System.Drawing.Point(61, 58)
        Me.mskLCP.Mask = "####"
        Me.mskLCP.Name = "mskLCP"
        Me.mskLCP.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskLCP.Size = New System.Drawing.Size(367, 20)
        Me.mskLCP.TabIndex = 2
        '
        'lbldsSaldoImplantacao
        '
        Me.lbldsSaldoImplantacao.AutoSize = True
        Me.lbldsSaldoImplantacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsSaldoImplantacao.BackStyle = CType(0, Short)
        Me.lbldsSaldoImplantacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSaldoImplantacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSaldoImplantacao.Location = New System.Drawing.Point(530, 61)
        Me.lbldsSaldoImplantacao.Name = "lbldsSaldoImplantacao"
        Me.lbldsSaldoImplantacao.Size = New System.Drawing.Size(113, 13)
        Me.lbldsSaldoImplantacao.TabIndex = 3
        Me.lbldsSaldoImplantacao.Text = "Saldo de Implantação:"
        '
        'lblvlSaldoImplantacao
        '
        Me.lblvlSaldoImplantacao.AutoSize = True
        Me.lblvlSaldoImplantacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlSaldoImplantacao.BackStyle = CType(0, Short)
        Me.lblvlSaldoImplantacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlSaldoImplantacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlSaldoImplantacao.Location = New System.Drawing.Point(746, 61)
        Me.lblvlSaldoImplantacao.Name = "lblvlSaldoImplantacao"
        Me.lblvlSaldoImplantacao.Size = New System.Drawing.Size(28, 13)
        Me.lblvlSaldoImplantacao.TabIndex = 4
        Me.lblvlSaldoImplantacao.Text = "0,00"
        Me.lblvlSaldoImplantacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "G"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Grava"
        SuButtonBarButton4.AccessKey = "E"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Exclui"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(792, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmDetalhamentoContaCorrenteTCE
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(792, 569)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabDetalhamento)
        Me.Controls.Add(Me.fraDefinicao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(243, 129)
        Me.Name = "frmDetalhamentoContaCorrenteTCE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Detalhamento de Conta Corrente"
        CType(Me.tabDetalhamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDetalhamento.ResumeLayout(False)
        Me.tabDetalhamento_TabPage0.ResumeLayout(False)
        Me.fraDetalhamento.ResumeLayout(False)
        CType(Me.trgDetalhamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDetalhamento_TabPage1.ResumeLayout(False)
        CType(Me.trgIdentificadorReceita, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDefinicao.ResumeLayout(False)
        Me.fraDefinicao.PerformLayout()
        CType(Me.mskcdContaContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLCP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tabDetalhamento As SUControls.SUTab
    Public WithEvents tabDetalhamento_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraDetalhamento As SUControls.SUFrameNoBorder
    Public WithEvents trgDetalhamento As SUControls.SUGrid
    Public WithEvents tabDetalhamento_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgIdentificadorReceita As SUControls.SUGrid
    Public WithEvents fraDefinicao As SUControls.SUFrame
    Public WithEvents mskcdContaContabil As SUControls.SUMask
    Public WithEvents mskcdContaCorrente As SUControls.SUMask
    Public WithEvents mskLCP As SUControls.SUMask
    Public WithEvents lbldsSaldoImplantacao As SUControls.SULabel
    Public WithEvents lblvlSaldoImplantacao As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
End Class
