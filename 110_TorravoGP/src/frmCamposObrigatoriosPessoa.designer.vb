Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCamposObrigatoriosPessoa
    Inherits frmBase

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

    'ATENÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fmPermissoes = New SUControls.SUFrame()
        Me.cboGuia = New SUControls.SUComboBox()
        Me.optPermiteInformacoesParciais = New SUControls.SUOptionButton()
        Me.optNaoPermiteInformacoesParciais = New SUControls.SUOptionButton()
        Me.lblGuia = New SUControls.SULabel()
        Me.lblPermitirInformacoes = New SUControls.SULabel()
        Me.trgParametros = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fmCamposObrigatorios = New SUControls.SUFrame()
        Me.fmPermissoes.SuspendLayout()
        CType(Me.trgParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fmPermissoes
        '
        Me.fmPermissoes.BackColor = System.Drawing.SystemColors.Control
        Me.fmPermissoes.Controls.Add(Me.cboGuia)
        Me.fmPermissoes.Controls.Add(Me.optPermiteInformacoesParciais)
        Me.fmPermissoes.Controls.Add(Me.optNaoPermiteInformacoesParciais)
        Me.fmPermissoes.Controls.Add(Me.lblGuia)
        Me.fmPermissoes.Controls.Add(Me.lblPermitirInformacoes)
        Me.fmPermissoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmPermissoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmPermissoes.Location = New System.Drawing.Point(8, 48)
        Me.fmPermissoes.Name = "fmPermissoes"
        Me.fmPermissoes.Size = New System.Drawing.Size(687, 70)
        Me.fmPermissoes.TabIndex = 0
        Me.fmPermissoes.TabStop = False
        '
        'cboGuia
        '
        Me.cboGuia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGuia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGuia.Location = New System.Drawing.Point(200, 40)
        Me.cboGuia.Name = "cboGuia"
        Me.cboGuia.Size = New System.Drawing.Size(185, 21)
        Me.cboGuia.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboGuia.TabIndex = 3
        '
        'optPermiteInformacoesParciais
        '
        Me.optPermiteInformacoesParciais.BackColor = System.Drawing.SystemColors.Control
        Me.optPermiteInformacoesParciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPermiteInformacoesParciais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPermiteInformacoesParciais.Location = New System.Drawing.Point(256, 20)
        Me.optPermiteInformacoesParciais.Name = "optPermiteInformacoesParciais"
        Me.optPermiteInformacoesParciais.Size = New System.Drawing.Size(71, 18)
        Me.optPermiteInformacoesParciais.TabIndex = 2
        Me.optPermiteInformacoesParciais.TabStop = True
        Me.optPermiteInformacoesParciais.Text = "&Sim"
        Me.optPermiteInformacoesParciais.UseVisualStyleBackColor = False
        '
        'optNaoPermiteInformacoesParciais
        '
        Me.optNaoPermiteInformacoesParciais.BackColor = System.Drawing.SystemColors.Control
        Me.optNaoPermiteInformacoesParciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNaoPermiteInformacoesParciais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNaoPermiteInformacoesParciais.Location = New System.Drawing.Point(200, 20)
        Me.optNaoPermiteInformacoesParciais.Name = "optNaoPermiteInformacoesParciais"
        Me.optNaoPermiteInformacoesParciais.Size = New System.Drawing.Size(71, 18)
        Me.optNaoPermiteInformacoesParciais.TabIndex = 1
        Me.optNaoPermiteInformacoesParciais.TabStop = True
        Me.optNaoPermiteInformacoesParciais.Text = "&Não"
        Me.optNaoPermiteInformacoesParciais.UseVisualStyleBackColor = False
        '
        'lblGuia
        '
        Me.lblGuia.BackColor = System.Drawing.SystemColors.Control
        Me.lblGuia.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblGuia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGuia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGuia.Location = New System.Drawing.Point(40, 43)
        Me.lblGuia.Name = "lblGuia"
        Me.lblGuia.Size = New System.Drawing.Size(149, 17)
        Me.lblGuia.TabIndex = 7
        Me.lblGuia.Text = "Guia do Cadastro de Pessoa:"
        Me.lblGuia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPermitirInformacoes
        '
        Me.lblPermitirInformacoes.BackColor = System.Drawing.SystemColors.Control
        Me.lblPermitirInformacoes.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblPermitirInformacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitirInformacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPermitirInformacoes.Location = New System.Drawing.Point(40, 20)
        Me.lblPermitirInformacoes.Name = "lblPermitirInformacoes"
        Me.lblPermitirInformacoes.Size = New System.Drawing.Size(149, 17)
        Me.lblPermitirInformacoes.TabIndex = 6
        Me.lblPermitirInformacoes.Text = "Permitir Informações Parciais?"
        Me.lblPermitirInformacoes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'trgParametros
        '
        Me.trgParametros.AutoRedraw = True
        Me.trgParametros.Editable = True
        Me.trgParametros.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParametros.HorzScrollBar = SUControls.SUGridScrollBar.suSmall
        Me.trgParametros.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn1.Header = "Campos do Cadastro de Pessoa"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suSmall
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 52
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Cadastro de Pessoa"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn2.Length = 10
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suSmall
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "Não"
        SUGridVListItem2.Data = "S"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 17
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.suVListNameData
        SUGridColumn2.Width = 18
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Registro de Contrato"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn3.Length = 8
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suSmall
        SUGridVListItem3.Data = "N"
        SUGridVListItem3.Text = "Não"
        SUGridVListItem4.Data = "S"
        SUGridVListItem4.Text = "Sim"
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.suVListNameData
        SUGridColumn3.Width = 20
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Dependente de Verba"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suSmall
        SUGridVListItem5.Data = "N"
        SUGridVListItem5.Text = "Não"
        SUGridVListItem6.Data = "S"
        SUGridVListItem6.Text = "Sim"
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VList.Add(SUGridVListItem6)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 17
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.suVListNameData
        SUGridColumn4.Width = 19
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgParametros.Layouts.Add(SUGridLayout1)
        Me.trgParametros.LineInsertType = SUControls.SUGridLineInsertType.suEndOfTarget
        Me.trgParametros.Location = New System.Drawing.Point(8, 136)
        Me.trgParametros.Name = "trgParametros"
        Me.trgParametros.RemoveEmptyRowOnExit = True
        Me.trgParametros.Size = New System.Drawing.Size(683, 268)
        Me.trgParametros.TabIndex = 4
        Me.trgParametros.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(704, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'fmCamposObrigatorios
        '
        Me.fmCamposObrigatorios.BackColor = System.Drawing.SystemColors.Control
        Me.fmCamposObrigatorios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmCamposObrigatorios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmCamposObrigatorios.Location = New System.Drawing.Point(320, 120)
        Me.fmCamposObrigatorios.Name = "fmCamposObrigatorios"
        Me.fmCamposObrigatorios.Size = New System.Drawing.Size(373, 70)
        Me.fmCamposObrigatorios.TabIndex = 8
        Me.fmCamposObrigatorios.TabStop = False
        Me.fmCamposObrigatorios.Text = "Obrigatório para:"
        '
        'frmCamposObrigatoriosPessoa
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(704, 410)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fmPermissoes)
        Me.Controls.Add(Me.trgParametros)
        Me.Controls.Add(Me.fmCamposObrigatorios)
        Me.HelpContextID = 769000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(316, 309)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCamposObrigatoriosPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Campos Obrigatórios do Formulário de Pessoa"
        Me.fmPermissoes.ResumeLayout(False)
        CType(Me.trgParametros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fmPermissoes As SUControls.SUFrame
    Public WithEvents cboGuia As SUControls.SUComboBox
    Public WithEvents optPermiteInformacoesParciais As SUControls.SUOptionButton
    Public WithEvents optNaoPermiteInformacoesParciais As SUControls.SUOptionButton
    Public WithEvents lblGuia As SUControls.SULabel
    Public WithEvents lblPermitirInformacoes As SUControls.SULabel
    Public WithEvents trgParametros As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fmCamposObrigatorios As SUControls.SUFrame
End Class
