Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoMovVariavel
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


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoMovVariavel))
Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Me.chkTotalizarLotacao = New SUControls.SUCheckBox()
Me.chkSelecionaTodas = New SUControls.SUCheckBox()
Me.trgVerbas = New SUControls.SUGrid()
Me.mskcdTipoCalculo = New SUControls.SUMask()
Me.sbbButtonBar = New SUControls.SUButtonBar()
Me.chkTotalizarEmp = New SUControls.SUCheckBox()
Me.mskDtAte = New SUControls.SUMask()
Me.mskDtDe = New SUControls.SUMask()
Me.Label1_001 = New SUControls.SULabel()
CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskcdTipoCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'chkTotalizarLotacao
'
Me.chkTotalizarLotacao.BackColor = System.Drawing.SystemColors.Control
Me.chkTotalizarLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkTotalizarLotacao.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkTotalizarLotacao.Location = New System.Drawing.Point(103, 288)
Me.chkTotalizarLotacao.Name = "chkTotalizarLotacao"
Me.chkTotalizarLotacao.Size = New System.Drawing.Size(315, 23)
Me.chkTotalizarLotacao.TabIndex = 9
Me.chkTotalizarLotacao.Text = "Totalizar por &nível de quebra Lotação (Verbas/Funcionários)"
Me.chkTotalizarLotacao.UseVisualStyleBackColor = False
'
'chkSelecionaTodas
'
Me.chkSelecionaTodas.BackColor = System.Drawing.SystemColors.Control
Me.chkSelecionaTodas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
Me.chkSelecionaTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkSelecionaTodas.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkSelecionaTodas.Location = New System.Drawing.Point(-2, 131)
Me.chkSelecionaTodas.Name = "chkSelecionaTodas"
Me.chkSelecionaTodas.Size = New System.Drawing.Size(215, 23)
Me.chkSelecionaTodas.TabIndex = 3
Me.chkSelecionaTodas.Text = "Seleciona todas as Verbas do &Período:"
Me.chkSelecionaTodas.UseVisualStyleBackColor = False
'
'trgVerbas
'
Me.trgVerbas.AutoRedraw = True
Me.trgVerbas.Editable = True
Me.trgVerbas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.trgVerbas.KeyPreview = True
SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Str
SuGridColumn5.Editable = True
SuGridColumn5.Header = "Verba"
SuGridColumn5.LeaveIfEmpty = True
SuGridColumn5.LeaveIfZero = True
SuGridColumn5.Length = 4
SuGridColumn5.Mask = "####"
SuGridColumn5.Required = True
SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
SuGridVListItem1.Data = "N"
SuGridVListItem1.Text = "N 4"
SuGridVListItem2.Data = "O"
SuGridVListItem2.Text = "O"
SuGridVListItem3.Data = "S"
SuGridVListItem3.Text = "S"
SuGridColumn5.VList.Add(SuGridVListItem1)
SuGridColumn5.VList.Add(SuGridVListItem2)
SuGridColumn5.VList.Add(SuGridVListItem3)
SuGridColumn5.VListDefault = 1
SuGridColumn5.VListStyle = SUControls.SUCombo.SUComboStyle.DropDownList
SuGridColumn5.Width = 8
SuGridColumn5.ZeroIsValid = False
SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
SuGridColumn6.Header = "Descrição"
SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
SuGridColumn6.Length = 25
SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
SuGridVListItem4.Data = "A"
SuGridVListItem4.Text = "A"
SuGridColumn6.VList.Add(SuGridVListItem4)
SuGridColumn6.VListDefault = 1
SuGridColumn6.VListStyle = SUControls.SUCombo.SUComboStyle.DropDownList
SuGridColumn6.Width = 24
SuGridColumn6.ZeroIsValid = False
SuGridLayout1.Columns.Add(SuGridColumn5)
SuGridLayout1.Columns.Add(SuGridColumn6)
Me.trgVerbas.Layouts.Add(SuGridLayout1)
Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.BeforeCurrentLine
Me.trgVerbas.Location = New System.Drawing.Point(103, 161)
Me.trgVerbas.Name = "trgVerbas"
Me.trgVerbas.RemoveEmptyRowOnExit = True
Me.trgVerbas.Size = New System.Drawing.Size(291, 88)
Me.trgVerbas.TabIndex = 4
'
'mskcdTipoCalculo
'
Me.mskcdTipoCalculo.ConsiderNullAsZero = False
Me.mskcdTipoCalculo.DataType = SUControls.SUMaskDataType.Str
Me.mskcdTipoCalculo.DescriptionLength = 15
Me.mskcdTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdTipoCalculo.HelpButton = True
Me.mskcdTipoCalculo.KeyPreview = True
Me.mskcdTipoCalculo.Location = New System.Drawing.Point(199, 107)
Me.mskcdTipoCalculo.Mask = "##0"
Me.mskcdTipoCalculo.Name = "mskcdTipoCalculo"
Me.mskcdTipoCalculo.Scrollbars = SUControls.SUMaskScrollbars.None
Me.mskcdTipoCalculo.Size = New System.Drawing.Size(228, 20)
Me.mskcdTipoCalculo.TabIndex = 2
'
'sbbButtonBar
'
Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
SuButtonBarButton1.Default = True
SuButtonBarButton1.Text = "Imprime"
SuButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(83)
SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
SuButtonBarButton4.Text = "Seleciona"
SuButtonBarButton5.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
SuButtonBarButton5.CausesValidation = False
SuButtonBarButton5.Default = True
SuButtonBarButton5.Text = "Limpa"
Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.sbbButtonBar.KeyPreview = True
Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
Me.sbbButtonBar.Name = "sbbButtonBar"
Me.sbbButtonBar.Size = New System.Drawing.Size(439, 39)
Me.sbbButtonBar.TabIndex = 6
'
'chkTotalizarEmp
'
Me.chkTotalizarEmp.BackColor = System.Drawing.SystemColors.Control
Me.chkTotalizarEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkTotalizarEmp.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkTotalizarEmp.Location = New System.Drawing.Point(103, 264)
Me.chkTotalizarEmp.Name = "chkTotalizarEmp"
Me.chkTotalizarEmp.Size = New System.Drawing.Size(263, 23)
Me.chkTotalizarEmp.TabIndex = 5
Me.chkTotalizarEmp.Text = "&Totalizar por Empregado (Funcionário/Verbas)"
Me.chkTotalizarEmp.UseVisualStyleBackColor = False
'
'mskDtAte
'
Me.mskDtAte.Caption = "Data Até:"
Me.mskDtAte.ConsiderNullAsZero = False
Me.mskDtAte.DataType = SUControls.SUMaskDataType.Date
Me.mskDtAte.Enabled = False
Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskDtAte.KeyPreview = True
Me.mskDtAte.Location = New System.Drawing.Point(142, 76)
Me.mskDtAte.Mask = "MM/YYYY"
Me.mskDtAte.Name = "mskDtAte"
Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.None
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
Me.mskDtDe.Location = New System.Drawing.Point(146, 49)
Me.mskDtDe.Mask = "MM/YYYY"
Me.mskDtDe.Name = "mskDtDe"
Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
Me.mskDtDe.Size = New System.Drawing.Size(112, 20)
Me.mskDtDe.TabIndex = 0
'
'Label1_001
'
Me.Label1_001.AutoSize = True
Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
Me.Label1_001.BackStyle = VB6BackStyleConstants.vbTransparent
Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1_001.Location = New System.Drawing.Point(114, 110)
Me.Label1_001.Name = "Label1_001"
Me.Label1_001.Size = New System.Drawing.Size(84, 13)
Me.Label1_001.TabIndex = 8
Me.Label1_001.Text = "Tipo de Cálculo:"
Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'frmDemonstrativoMovVariavel
'
Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
Me.CancelButton = Me.sbbButtonBar
Me.ClientSize = New System.Drawing.Size(439, 318)
Me.Controls.Add(Me.sbbButtonBar)
Me.Controls.Add(Me.chkTotalizarLotacao)
Me.Controls.Add(Me.chkSelecionaTodas)
Me.Controls.Add(Me.trgVerbas)
Me.Controls.Add(Me.mskcdTipoCalculo)
Me.Controls.Add(Me.chkTotalizarEmp)
Me.Controls.Add(Me.mskDtAte)
Me.Controls.Add(Me.mskDtDe)
Me.Controls.Add(Me.Label1_001)
Me.HelpContextID = 470000
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(196, 72)
Me.MaxButton = False
Me.MDIChild = True
Me.Name = "frmDemonstrativoMovVariavel"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Tag = "menuRelatoriosER"
Me.Text = "Demonstrativo Movimento Variável"
CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskcdTipoCalculo, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub

    Public WithEvents chkTotalizarLotacao As SUControls.SUCheckBox
    Public WithEvents chkSelecionaTodas As SUControls.SUCheckBox
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents mskcdTipoCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents chkTotalizarEmp As SUControls.SUCheckBox
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents Label1_001 As SUControls.SULabel
End Class
