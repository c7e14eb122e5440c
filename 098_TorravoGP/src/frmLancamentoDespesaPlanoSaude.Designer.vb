<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLancamentoDespesaPlanoSaude
    Inherits Torravo.GP.frmBase

    Private components As System.ComponentModel.IContainer

    ''' <summary> 
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">
    ''' true if managed resources should be disposed; otherwise, false.
    ''' </param>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.trgParc = New SUControls.SUGrid()
        Me.chkHistoricoCompleto = New SUControls.SUCheckBox()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.mskcdOperadora = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgDesp = New SUControls.SUGrid()
        Me.Label4_000 = New SUControls.SULabel()
        Me.Label2_000 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.trgParc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDesp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgParc
        '
        Me.trgParc.AutoRedraw = True
        Me.trgParc.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParc.HelpContextID = 701000
        Me.trgParc.KeyPreview = True
        GridColumn8.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn8.DataType = SUControls.SUGridColumnDataType.NumericColumn
        GridColumn8.Header = "Parcela"
        GridColumn8.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        GridColumn8.HelpContextID = 701000
        GridColumn8.Length = 0
        GridColumn8.Mask = "#0"
        GridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn8.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn8.Width = 8
        GridColumn8.ZeroIsValid = True
        GridColumn9.DataType = SUControls.SUGridColumnDataType.DateColumn
        GridColumn9.Header = "Competência"
        GridColumn9.HelpContextID = 701000
        GridColumn9.Mask = "MM/YYYY"
        GridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn9.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn9.Width = 14
        GridColumn9.ZeroIsValid = False
        GridColumn13.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn13.DataType = SUControls.SUGridColumnDataType.NumericColumn
        GridColumn13.Header = "Valor"
        GridColumn13.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        GridColumn13.HelpContextID = 701000
        GridColumn13.Length = 0
        GridColumn13.Mask = "###,##0.00"
        GridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn13.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn13.ZeroIsValid = False
        GridColumn14.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn14.Header = "Gerado?"
        GridColumn14.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn14.HelpContextID = 701000
        GridColumn14.Length = 3
        GridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn14.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn14.Width = 7
        GridColumn14.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn8)
        GridLayout1.Columns.Add(GridColumn9)
        GridLayout1.Columns.Add(GridColumn13)
        GridLayout1.Columns.Add(GridColumn14)
        Me.trgParc.Layouts.Add(GridLayout1)
        Me.trgParc.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgParc.Location = New System.Drawing.Point(648, 42)
        Me.trgParc.MarqueeStyle = SUControls.SUGridMarqueeStyle.RaisedSolid
        Me.trgParc.Name = "trgParc"
        Me.trgParc.RemoveEmptyRowOnExit = True
        Me.trgParc.Size = New System.Drawing.Size(305, 88)
        Me.trgParc.TabIndex = 13
        Me.trgParc.Visible = False
        '
        'chkHistoricoCompleto
        '
        Me.chkHistoricoCompleto.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoCompleto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoCompleto.HelpContextID = 701000
        Me.chkHistoricoCompleto.Location = New System.Drawing.Point(120, 112)
        Me.chkHistoricoCompleto.Name = "chkHistoricoCompleto"
        Me.chkHistoricoCompleto.Size = New System.Drawing.Size(220, 18)
        Me.chkHistoricoCompleto.TabIndex = 4
        Me.chkHistoricoCompleto.Text = "E&xibir histórico completo do funcionário"
        Me.chkHistoricoCompleto.UseVisualStyleBackColor = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.DataType = SUControls.SUMaskDataType.NumberType
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 701000
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(64, 64)
        Me.txtCdMatricula.Mask = "######-#"
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 701000
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(224, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suncControleUnico
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 701000
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(72, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(468, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'mskcdOperadora
        '
        Me.mskcdOperadora.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdOperadora.Caption = "Operadora:"
        Me.mskcdOperadora.ConsiderNullAsZero = False
        Me.mskcdOperadora.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskcdOperadora.DescriptionLength = 53
        Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOperadora.HelpButton = True
        Me.mskcdOperadora.HelpContextID = 701000
        Me.mskcdOperadora.KeyPreview = True
        Me.mskcdOperadora.Location = New System.Drawing.Point(56, 88)
        Me.mskcdOperadora.Mask = "###"
        Me.mskcdOperadora.Name = "mskcdOperadora"
        Me.mskcdOperadora.Size = New System.Drawing.Size(706, 20)
        Me.mskcdOperadora.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton1.AccessKey = "G"
        ButtonBarButton1.Default = True
        ButtonBarButton1.Enabled = False
        ButtonBarButton1.Text = "Grava"
        ButtonBarButton2.AccessKey = "L"
        ButtonBarButton2.CausesValidation = False
        ButtonBarButton2.Default = True
        ButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(954, 39)
        Me.sbbButtonBar.TabIndex = 22
        '
        'trgDesp
        '
        Me.trgDesp.AutoRedraw = True
        Me.trgDesp.Editable = True
        Me.trgDesp.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDesp.HelpContextID = 701000
        Me.trgDesp.KeyPreview = True
        GridColumn25.DataType = SUControls.SUGridColumnDataType.DateColumn
        GridColumn25.Editable = True
        GridColumn25.Header = "Data da Despesa"
        GridColumn25.HelpContextID = 701000
        GridColumn25.LeaveIfEmpty = True
        GridColumn25.Mask = "DD/MM/YYYY"
        GridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn25.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn25.ZeroIsValid = False
        GridColumn26.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn26.DataType = SUControls.SUGridColumnDataType.NumericColumn
        GridColumn26.Editable = True
        GridColumn26.Header = "Dependente"
        GridColumn26.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        GridColumn26.HelpButton = True
        GridColumn26.HelpContextID = 701000
        GridColumn26.Length = 0
        GridColumn26.Mask = "###0"
        GridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn26.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn26.Width = 10
        GridColumn26.ZeroIsValid = True
        GridColumn28.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn28.Header = "Nome"
        GridColumn28.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn28.HelpContextID = 701000
        GridColumn28.Length = 0
        GridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn28.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn28.Width = 35
        GridColumn28.ZeroIsValid = False
        GridColumn29.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn29.Editable = True
        GridColumn29.Header = "Despesa"
        GridColumn29.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn29.HelpButton = True
        GridColumn29.HelpContextID = 701000
        GridColumn29.Length = 3
        GridColumn29.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn29.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn29.Width = 35
        GridColumn29.ZeroIsValid = False
        GridColumn30.DataType = SUControls.SUGridColumnDataType.DateColumn
        GridColumn30.Editable = True
        GridColumn30.Header = "Competência do 1º Desconto"
        GridColumn30.HelpContextID = 701000
        GridColumn30.Length = 0
        GridColumn30.Mask = "MM/YYYY"
        GridColumn30.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem5.Data = " "
        GridVListItem5.Text = ""
        GridColumn30.VList.Add(GridVListItem5)
        GridColumn30.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn30.Width = 26
        GridColumn30.ZeroIsValid = False
        GridColumn31.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn31.DataType = SUControls.SUGridColumnDataType.NumericColumn
        GridColumn31.Editable = True
        GridColumn31.Header = "Valor Total"
        GridColumn31.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        GridColumn31.HelpContextID = 701000
        GridColumn31.Length = 0
        GridColumn31.Mask = "###,##0.00"
        GridColumn31.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn31.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn31.ZeroIsValid = True
        GridColumn32.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn32.DataType = SUControls.SUGridColumnDataType.NumericColumn
        GridColumn32.Editable = True
        GridColumn32.Header = "Número de Parcelas"
        GridColumn32.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        GridColumn32.HelpContextID = 701000
        GridColumn32.Length = 0
        GridColumn32.Mask = "#0"
        GridColumn32.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn32.VListStyle = SUControls.SUGridVListStyle.None
        GridColumn32.Width = 16
        GridColumn32.ZeroIsValid = True
        GridLayout2.Columns.Add(GridColumn25)
        GridLayout2.Columns.Add(GridColumn26)
        GridLayout2.Columns.Add(GridColumn28)
        GridLayout2.Columns.Add(GridColumn29)
        GridLayout2.Columns.Add(GridColumn30)
        GridLayout2.Columns.Add(GridColumn31)
        GridLayout2.Columns.Add(GridColumn32)
        Me.trgDesp.Layouts.Add(GridLayout2)
        Me.trgDesp.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgDesp.Location = New System.Drawing.Point(0, 134)
        Me.trgDesp.MarqueeStyle = SUControls.SUGridMarqueeStyle.RaisedSolid
        Me.trgDesp.Name = "trgDesp"
        Me.trgDesp.RemoveEmptyRowOnExit = True
        Me.trgDesp.Size = New System.Drawing.Size(953, 142)
        Me.trgDesp.TabIndex = 12
        Me.trgDesp.Tag = "menuLacDespPlanoSaude"
        '
        'Label4_000
        '
        Me.Label4_000.AutoSize = True
        Me.Label4_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label4_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_000.Location = New System.Drawing.Point(0, 14)
        Me.Label4_000.Name = "Label4_000"
        Me.Label4_000.Size = New System.Drawing.Size(100, 13)
        Me.Label4_000.TabIndex = 11
        Me.Label4_000.Text = "Matrícula/Contrato:"
        Me.Label4_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2_000
        '
        Me.Label2_000.AutoSize = True
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(0, 14)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(100, 13)
        Me.Label2_000.TabIndex = 10
        Me.Label2_000.Text = "Matrícula/Contrato:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Nome:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(0, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 19)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Nome:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Matrícula:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.Label3.TabIndex = 6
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
        Me.lblcdOrgaoReduzido.TabIndex = 5
        '
        'frmLancamentoDespesaPlanoSaude
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(954, 281)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgParc)
        Me.Controls.Add(Me.chkHistoricoCompleto)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.mskcdOperadora)
        Me.Controls.Add(Me.trgDesp)
        Me.Controls.Add(Me.Label4_000)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 701000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(138, 194)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLancamentoDespesaPlanoSaude"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lançamento de Despesas"
        CType(Me.trgParc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDesp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgParc As SUControls.SUGrid
    Public WithEvents chkHistoricoCompleto As SUControls.SUCheckBox
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents mskcdOperadora As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgDesp As SUControls.SUGrid
    Public WithEvents Label4_000 As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
