<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoMovFixo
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
    Private components As System.ComponentModel.IContainer
    'Required by the Visual Basic Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoMovFixo))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkSelecionaTodas = New SUControls.SUCheckBox()
        Me.cboClassificacao = New SUControls.SUComboBox()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.mskcdTipoCalculo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.chkTotalizar = New SUControls.SUCheckBox()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.Label5 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSelecionaTodas
        '
        Me.chkSelecionaTodas.AutoSize = True
        Me.chkSelecionaTodas.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelecionaTodas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSelecionaTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelecionaTodas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelecionaTodas.Location = New System.Drawing.Point(1, 131)
        Me.chkSelecionaTodas.Name = "chkSelecionaTodas"
        Me.chkSelecionaTodas.Size = New System.Drawing.Size(201, 17)
        Me.chkSelecionaTodas.TabIndex = 3
        Me.chkSelecionaTodas.Text = "Seleciona Todas &Verbas do Período:"
        Me.chkSelecionaTodas.UseVisualStyleBackColor = False
        '
        'cboClassificacao
        '
        Me.cboClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacao.Location = New System.Drawing.Point(188, 287)
        Me.cboClassificacao.Name = "cboClassificacao"
        Me.cboClassificacao.Size = New System.Drawing.Size(155, 21)
        Me.cboClassificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboClassificacao.TabIndex = 6
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.vlsSelect
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.vlsSelect
        SUGridColumn2.Width = 24
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgVerbas.Layouts.Add(SUGridLayout1)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.Down
        Me.trgVerbas.Location = New System.Drawing.Point(92, 161)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(291, 88)
        Me.trgVerbas.TabIndex = 4
        '
        'mskcdTipoCalculo
        '
        Me.mskcdTipoCalculo.ConsiderNullAsZero = False
        Me.mskcdTipoCalculo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdTipoCalculo.DescriptionLength = 16
        Me.mskcdTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCalculo.HelpButton = True
        Me.mskcdTipoCalculo.KeyPreview = True
        Me.mskcdTipoCalculo.Location = New System.Drawing.Point(188, 107)
        Me.mskcdTipoCalculo.Mask = "##0"
        Me.mskcdTipoCalculo.Name = "mskcdTipoCalculo"
        Me.mskcdTipoCalculo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTipoCalculo.Size = New System.Drawing.Size(262, 20)
        Me.mskcdTipoCalculo.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(83)
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(463, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'chkTotalizar
        '
        Me.chkTotalizar.AutoSize = True
        Me.chkTotalizar.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotalizar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTotalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotalizar.Location = New System.Drawing.Point(58, 263)
        Me.chkTotalizar.Name = "chkTotalizar"
        Me.chkTotalizar.Size = New System.Drawing.Size(144, 17)
        Me.chkTotalizar.TabIndex = 5
        Me.chkTotalizar.Text = "&Totalizar por Empregado:"
        Me.chkTotalizar.UseVisualStyleBackColor = False
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Data Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(131, 77)
        Me.mskDtAte.Mask = "MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtAte.Size = New System.Drawing.Size(116, 20)
        Me.mskDtAte.TabIndex = 1
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(135, 49)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtDe.Size = New System.Drawing.Size(112, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(111, 290)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Classificação:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(103, 109)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Tipo de Cálculo:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstrativoMovFixo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(463, 320)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkSelecionaTodas)
        Me.Controls.Add(Me.cboClassificacao)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.mskcdTipoCalculo)
        Me.Controls.Add(Me.chkTotalizar)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label11)
        Me.HelpContextID = 469000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(358, 307)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoMovFixo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosER"
        Me.Text = "Demonstrativo Movimento Fixo"
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkSelecionaTodas As SUControls.SUCheckBox
    Public WithEvents cboClassificacao As SUControls.SUComboBox
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents mskcdTipoCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents chkTotalizar As SUControls.SUCheckBox
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
End Class
