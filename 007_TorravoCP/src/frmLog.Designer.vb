Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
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

    Public optRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgLog = New SUControls.SUGrid()
        Me.mskcdUsuario = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraListar = New SUControls.SUFrame()
        Me.optRelatorio_001 = New SUControls.SUOptionButton()
        Me.optRelatorio_000 = New SUControls.SUOptionButton()
        Me.cboSistema = New SUControls.SUComboBox()
        Me.lblDtBimestreReferencia = New SUControls.SULabel()
        Me.cboFuncionalidade = New SUControls.SUComboBox()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.fraPeriodoEmissao = New SUControls.SUFrame()
        Me.mskdtMovimentoInicial = New SUControls.SUMask()
        Me.mskdtMovimentoFinal = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtSistemaInicial = New SUControls.SUMask()
        Me.mskdtSistemaFinal = New SUControls.SUMask()
        Me.fraUsuario = New SUControls.SUFrame()
        Me.fraFuncionalidade = New SUControls.SUFrame()
        CType(Me.trgLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraListar.SuspendLayout()
        Me.fraPeriodoEmissao.SuspendLayout()
        CType(Me.mskdtMovimentoInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimentoFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtSistemaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtSistemaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUsuario.SuspendLayout()
        Me.fraFuncionalidade.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgLog
        '
        Me.trgLog.AutoRedraw = True
        Me.trgLog.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLog.KeyPreview = True
        SUGridColumn1.Header = "Sistema"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Usuário"
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Dt.Movimento"
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Dt.Gravação"
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Opção"
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Operação"
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgLog.Layouts.Add(SUGridLayout1)
        Me.trgLog.LineInsertType = SUControls.SUGridLineInsertType.ByNoResult
        Me.trgLog.Location = New System.Drawing.Point(10, 124)
        Me.trgLog.Name = "trgLog"
        Me.trgLog.RemoveEmptyRowOnExit = True
        Me.trgLog.Size = New System.Drawing.Size(1006, 412)
        Me.trgLog.TabIndex = 5
        Me.trgLog.TabStop = False
        '
        'mskcdUsuario
        '
        Me.mskcdUsuario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUsuario.Caption = "Código:"
        Me.mskcdUsuario.ConsiderNullAsZero = False
        Me.mskcdUsuario.ConsiderNumberAsString = True
        Me.mskcdUsuario.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUsuario.DescriptionLength = 20
        Me.mskcdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUsuario.HelpButton = True
        Me.mskcdUsuario.KeyPreview = True
        Me.mskcdUsuario.Location = New System.Drawing.Point(173, 14)
        Me.mskcdUsuario.Mask = "###"
        Me.mskcdUsuario.Name = "mskcdUsuario"
        Me.mskcdUsuario.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUsuario.Size = New System.Drawing.Size(320, 20)
        Me.mskcdUsuario.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(1021, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'FraListar
        '
        Me.FraListar.BackColor = System.Drawing.SystemColors.Control
        Me.FraListar.Controls.Add(Me.optRelatorio_001)
        Me.FraListar.Controls.Add(Me.optRelatorio_000)
        Me.FraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraListar.Location = New System.Drawing.Point(713, 78)
        Me.FraListar.Name = "FraListar"
        Me.FraListar.Size = New System.Drawing.Size(303, 40)
        Me.FraListar.TabIndex = 4
        Me.FraListar.TabStop = False
        Me.FraListar.Text = "Listar"
        Me.FraListar.Visible = False
        '
        'optRelatorio_001
        '
        Me.optRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_001.Location = New System.Drawing.Point(132, 16)
        Me.optRelatorio_001.Name = "optRelatorio_001"
        Me.optRelatorio_001.Size = New System.Drawing.Size(58, 18)
        Me.optRelatorio_001.TabIndex = 1
        Me.optRelatorio_001.TabStop = True
        Me.optRelatorio_001.Text = "&Geral"
        Me.optRelatorio_001.UseVisualStyleBackColor = False
        '
        'optRelatorio_000
        '
        Me.optRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_000.Location = New System.Drawing.Point(14, 16)
        Me.optRelatorio_000.Name = "optRelatorio_000"
        Me.optRelatorio_000.Size = New System.Drawing.Size(87, 18)
        Me.optRelatorio_000.TabIndex = 0
        Me.optRelatorio_000.TabStop = True
        Me.optRelatorio_000.Text = "&Atualizações"
        Me.optRelatorio_000.UseVisualStyleBackColor = False
        '
        'cboSistema
        '
        Me.cboSistema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSistema.Location = New System.Drawing.Point(54, 13)
        Me.cboSistema.Name = "cboSistema"
        Me.cboSistema.Size = New System.Drawing.Size(104, 21)
        Me.cboSistema.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSistema.TabIndex = 1
        '
        'lblDtBimestreReferencia
        '
        Me.lblDtBimestreReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtBimestreReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtBimestreReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtBimestreReferencia.Location = New System.Drawing.Point(5, 14)
        Me.lblDtBimestreReferencia.Name = "lblDtBimestreReferencia"
        Me.lblDtBimestreReferencia.Size = New System.Drawing.Size(48, 17)
        Me.lblDtBimestreReferencia.TabIndex = 0
        Me.lblDtBimestreReferencia.Text = "Sistema:"
        Me.lblDtBimestreReferencia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFuncionalidade
        '
        Me.cboFuncionalidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFuncionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFuncionalidade.Location = New System.Drawing.Point(96, 15)
        Me.cboFuncionalidade.Name = "cboFuncionalidade"
        Me.cboFuncionalidade.Size = New System.Drawing.Size(399, 21)
        Me.cboFuncionalidade.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboFuncionalidade.TabIndex = 1
        '
        'SuLabel1
        '
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(7, 16)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(83, 17)
        Me.SuLabel1.TabIndex = 0
        Me.SuLabel1.Text = "Funcionalidade:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fraPeriodoEmissao
        '
        Me.fraPeriodoEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodoEmissao.Controls.Add(Me.mskdtMovimentoInicial)
        Me.fraPeriodoEmissao.Controls.Add(Me.mskdtMovimentoFinal)
        Me.fraPeriodoEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodoEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodoEmissao.Location = New System.Drawing.Point(10, 78)
        Me.fraPeriodoEmissao.Name = "fraPeriodoEmissao"
        Me.fraPeriodoEmissao.Size = New System.Drawing.Size(346, 40)
        Me.fraPeriodoEmissao.TabIndex = 2
        Me.fraPeriodoEmissao.TabStop = False
        Me.fraPeriodoEmissao.Text = "Período de Movimento"
        '
        'mskdtMovimentoInicial
        '
        Me.mskdtMovimentoInicial.Caption = "Data Inicial:"
        Me.mskdtMovimentoInicial.ConsiderNullAsZero = False
        Me.mskdtMovimentoInicial.ConsiderNumberAsString = True
        Me.mskdtMovimentoInicial.DataType = SUControls.SUMaskDataType.DMA
        Me.mskdtMovimentoInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimentoInicial.HelpButton = True
        Me.mskdtMovimentoInicial.KeyPreview = True
        Me.mskdtMovimentoInicial.Location = New System.Drawing.Point(6, 13)
        Me.mskdtMovimentoInicial.Mask = "DD/MM/YYYY"
        Me.mskdtMovimentoInicial.Name = "mskdtMovimentoInicial"
        Me.mskdtMovimentoInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMovimentoInicial.Size = New System.Drawing.Size(164, 20)
        Me.mskdtMovimentoInicial.TabIndex = 0
        Me.mskdtMovimentoInicial.Version = SUControls.SUMaskButton.Demetra
        '
        'mskdtMovimentoFinal
        '
        Me.mskdtMovimentoFinal.Caption = "Data Final:"
        Me.mskdtMovimentoFinal.ConsiderNullAsZero = False
        Me.mskdtMovimentoFinal.ConsiderNumberAsString = True
        Me.mskdtMovimentoFinal.DataType = SUControls.SUMaskDataType.DMA
        Me.mskdtMovimentoFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimentoFinal.HelpButton = True
        Me.mskdtMovimentoFinal.KeyPreview = True
        Me.mskdtMovimentoFinal.Location = New System.Drawing.Point(176, 13)
        Me.mskdtMovimentoFinal.Mask = "DD/MM/YYYY"
        Me.mskdtMovimentoFinal.Name = "mskdtMovimentoFinal"
        Me.mskdtMovimentoFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMovimentoFinal.Size = New System.Drawing.Size(160, 20)
        Me.mskdtMovimentoFinal.TabIndex = 1
        Me.mskdtMovimentoFinal.Version = SUControls.SUMaskButton.Demetra
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskdtSistemaInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtSistemaFinal)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(362, 78)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(345, 40)
        Me.fraPeriodo.TabIndex = 3
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período de Gravação"
        '
        'mskdtSistemaInicial
        '
        Me.mskdtSistemaInicial.Caption = "Data Inicial:"
        Me.mskdtSistemaInicial.ConsiderNullAsZero = False
        Me.mskdtSistemaInicial.ConsiderNumberAsString = True
        Me.mskdtSistemaInicial.DataType = SUControls.SUMaskDataType.DMA
        Me.mskdtSistemaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtSistemaInicial.HelpButton = True
        Me.mskdtSistemaInicial.KeyPreview = True
        Me.mskdtSistemaInicial.Location = New System.Drawing.Point(6, 14)
        Me.mskdtSistemaInicial.Mask = "DD/MM/YYYY"
        Me.mskdtSistemaInicial.Name = "mskdtSistemaInicial"
        Me.mskdtSistemaInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtSistemaInicial.Size = New System.Drawing.Size(164, 20)
        Me.mskdtSistemaInicial.TabIndex = 0
        Me.mskdtSistemaInicial.Version = SUControls.SUMaskButton.Demetra
        '
        'mskdtSistemaFinal
        '
        Me.mskdtSistemaFinal.Caption = "Data Final:"
        Me.mskdtSistemaFinal.ConsiderNullAsZero = False
        Me.mskdtSistemaFinal.ConsiderNumberAsString = True
        Me.mskdtSistemaFinal.DataType = SUControls.SUMaskDataType.DMA
        Me.mskdtSistemaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtSistemaFinal.HelpButton = True
        Me.mskdtSistemaFinal.KeyPreview = True
        Me.mskdtSistemaFinal.Location = New System.Drawing.Point(176, 14)
        Me.mskdtSistemaFinal.Mask = "DD/MM/YYYY"
        Me.mskdtSistemaFinal.Name = "mskdtSistemaFinal"
        Me.mskdtSistemaFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtSistemaFinal.Size = New System.Drawing.Size(160, 20)
        Me.mskdtSistemaFinal.TabIndex = 1
        Me.mskdtSistemaFinal.Version = SUControls.SUMaskButton.Demetra
        '
        'fraUsuario
        '
        Me.fraUsuario.Controls.Add(Me.mskcdUsuario)
        Me.fraUsuario.Controls.Add(Me.lblDtBimestreReferencia)
        Me.fraUsuario.Controls.Add(Me.cboSistema)
        Me.fraUsuario.Location = New System.Drawing.Point(10, 31)
        Me.fraUsuario.Name = "fraUsuario"
        Me.fraUsuario.Size = New System.Drawing.Size(500, 41)
        Me.fraUsuario.TabIndex = 0
        Me.fraUsuario.TabStop = False
        Me.fraUsuario.Text = "Usuário"
        '
        'fraFuncionalidade
        '
        Me.fraFuncionalidade.Controls.Add(Me.cboFuncionalidade)
        Me.fraFuncionalidade.Controls.Add(Me.SuLabel1)
        Me.fraFuncionalidade.Location = New System.Drawing.Point(515, 31)
        Me.fraFuncionalidade.Name = "fraFuncionalidade"
        Me.fraFuncionalidade.Size = New System.Drawing.Size(501, 41)
        Me.fraFuncionalidade.TabIndex = 1
        Me.fraFuncionalidade.TabStop = False
        Me.fraFuncionalidade.Text = "Funcionalidade"
        '
        'frmLog
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1021, 543)
        Me.Controls.Add(Me.fraFuncionalidade)
        Me.Controls.Add(Me.fraUsuario)
        Me.Controls.Add(Me.fraPeriodoEmissao)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.trgLog)
        Me.Controls.Add(Me.FraListar)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(539, 225)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auditoria do Sistema"
        CType(Me.trgLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraListar.ResumeLayout(False)
        Me.fraPeriodoEmissao.ResumeLayout(False)
        CType(Me.mskdtMovimentoInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimentoFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtSistemaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtSistemaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUsuario.ResumeLayout(False)
        Me.fraFuncionalidade.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgLog As SUControls.SUGrid
    Public WithEvents mskcdUsuario As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents FraListar As SUControls.SUFrame
    Public WithEvents optRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents cboSistema As SUControls.SUComboBox
    Public WithEvents lblDtBimestreReferencia As SUControls.SULabel
    Public WithEvents cboFuncionalidade As SUControls.SUComboBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents fraPeriodoEmissao As SUControls.SUFrame
    Public WithEvents mskdtMovimentoInicial As SUControls.SUMask
    Public WithEvents mskdtMovimentoFinal As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtSistemaInicial As SUControls.SUMask
    Public WithEvents mskdtSistemaFinal As SUControls.SUMask
    Friend WithEvents fraUsuario As SUControls.SUFrame
    Friend WithEvents fraFuncionalidade As SUControls.SUFrame
End Class
