Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoExtratoMedias
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout4 As SuControls.SUGridLayout = New SuControls.SUGridLayout()
        Dim SuGridColumn3 As SuControls.SUGridColumn = New SuControls.SUGridColumn()
        Dim SuGridColumn4 As SuControls.SUGridColumn = New SuControls.SUGridColumn()
        Dim SuButtonBarButton1 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoExtratoMedias))
        Dim SuButtonBarButton3 As SuControls.SUButtonBarButton = New SuControls.SUButtonBarButton()
        Me.trgVerbas = New SuControls.SUGrid()
        Me.cboSqCalculo = New SuControls.SUComboBox()
        Me.chkSomenteProgramacao = New SuControls.SUCheckBox()
        Me.mskDtAte = New SuControls.SUMask()
        Me.cboTpCalculo = New SuControls.SUComboBox()
        Me.mskDtDe = New SuControls.SUMask()
        Me.mskcdTipoMedia = New SuControls.SUMask()
        Me.sbbButtonBar = New SuControls.SUButtonBar()
        Me.Label1 = New SuControls.SULabel()
        Me.Label4 = New SuControls.SULabel()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn3.Alignment = SuControls.SUGridAlignment.CENTER_JUSTIFY
        SuGridColumn3.DataType = SuControls.SUGridColumnDataType.INTEGER_NUMBER
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Verba"
        SuGridColumn3.HeaderAlign = SuControls.SUGridAlignment.CENTER_JUSTIFY
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "###0"
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SuControls.SUGridScrollBar.NONE
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 8
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SuControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SuControls.SUGridAlignment.LEFT_JUSTIFY
        SuGridColumn4.Length = 25
        SuGridColumn4.Scrollbar = SuControls.SUGridScrollBar.NONE
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 24
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn3)
        SuGridLayout4.Columns.Add(SuGridColumn4)
        Me.trgVerbas.Layouts.Add(SuGridLayout4)
        Me.trgVerbas.LineInsertType = SuControls.SUGridLineInsertType.LINE_BELOW
        Me.trgVerbas.Location = New System.Drawing.Point(15, 177)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(422, 88)
        Me.trgVerbas.TabIndex = 6
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(137, 74)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 1
        '
        'chkSomenteProgramacao
        '
        Me.chkSomenteProgramacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteProgramacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteProgramacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomenteProgramacao.Location = New System.Drawing.Point(137, 157)
        Me.chkSomenteProgramacao.Name = "chkSomenteProgramacao"
        Me.chkSomenteProgramacao.Size = New System.Drawing.Size(191, 18)
        Me.chkSomenteProgramacao.TabIndex = 5
        Me.chkSomenteProgramacao.Text = "So&mente com Programação"
        Me.chkSomenteProgramacao.UseVisualStyleBackColor = False
        Me.chkSomenteProgramacao.Visible = False
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SuControls.SUMaskDataType.DATE_TYPE
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(232, 104)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SuControls.SUMaskScrollbars.RIGHT
        Me.mskDtAte.Size = New System.Drawing.Size(116, 20)
        Me.mskDtAte.TabIndex = 3
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(138, 43)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 0
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data de Referência de:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SuControls.SUMaskDataType.DATE_TYPE
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(16, 104)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SuControls.SUMaskScrollbars.RIGHT
        Me.mskDtDe.Size = New System.Drawing.Size(210, 20)
        Me.mskDtDe.TabIndex = 2
        '
        'mskcdTipoMedia
        '
        Me.mskcdTipoMedia.Alignment = SuControls.SUMaskAlignment.LEFT_JUSTIFY
        Me.mskcdTipoMedia.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia.ConsiderNullAsZero = False
        Me.mskcdTipoMedia.DataType = SuControls.SUMaskDataType.INTEGER_TYPE
        Me.mskcdTipoMedia.DescriptionLength = 21
        Me.mskcdTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia.HelpButton = True
        Me.mskcdTipoMedia.KeyPreview = True
        Me.mskcdTipoMedia.Location = New System.Drawing.Point(56, 131)
        Me.mskcdTipoMedia.Mask = "##0"
        Me.mskcdTipoMedia.Name = "mskcdTipoMedia"
        Me.mskcdTipoMedia.Scrollbars = SuControls.SUMaskScrollbars.RIGHT
        Me.mskcdTipoMedia.Size = New System.Drawing.Size(371, 20)
        Me.mskcdTipoMedia.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(449, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Sequência de Habilitação:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(41, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEmissaoExtratoMedias
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(449, 270)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.chkSomenteProgramacao)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskcdTipoMedia)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 112380
        Me.HelpFile = frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 547)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoExtratoMedias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosEF"
        Me.Text = "Extrato de Médias"
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgVerbas As SuControls.SUGrid
    Public WithEvents cboSqCalculo As SuControls.SUComboBox
    Public WithEvents chkSomenteProgramacao As SuControls.SUCheckBox
    Public WithEvents mskDtAte As SuControls.SUMask
    Public WithEvents cboTpCalculo As SuControls.SUComboBox
    Public WithEvents mskDtDe As SuControls.SUMask
    Public WithEvents mskcdTipoMedia As SuControls.SUMask
    Public WithEvents sbbButtonBar As SuControls.SUButtonBar
    Public WithEvents Label1 As SuControls.SULabel
    Public WithEvents Label4 As SuControls.SULabel
End Class
