<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTarifaTransporte
    Inherits frmBase

    ' Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTarifaTransporte))
        Dim sugridlayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sugridcolumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridvlistitem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridvlistitem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridcolumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridcolumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridvlistitem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridcolumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridcolumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridcolumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridcolumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridvlistitem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridcolumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridvlistitem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridvlistitem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sugridvlistitem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sububuttonbarbutton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sububuttonbarbutton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sububuttonbarbutton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sububuttonbarbutton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoPeriodo = New SUControls.SUFocusButton()
        Me.cmdPeriodoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroPeriodo = New SUControls.SUFocusButton()
        Me.cmdUltimoPeriodo = New SUControls.SUFocusButton()
        Me.TgrTarifa = New SUControls.SUGrid()
        Me.mskDtRefPeriodo = New SUControls.SUMask()
        Me.txtCdLotacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.TgrTarifa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoPeriodo
        '
        Me.cmdProximoPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoPeriodo.Image = CType(resources.GetObject("cmdProximoPeriodo.Image"), System.Drawing.Image)
        Me.cmdProximoPeriodo.Location = New System.Drawing.Point(218, 61)
        Me.cmdProximoPeriodo.Name = "cmdProximoPeriodo"
        Me.cmdProximoPeriodo.Picture = CType(resources.GetObject("cmdProximoPeriodo.Picture"), System.Drawing.Image)
        Me.cmdProximoPeriodo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoPeriodo.TabIndex = 3
        Me.cmdProximoPeriodo.TabStop = False
        Me.cmdProximoPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoPeriodo.UseVisualStyleBackColor = False
        '
        'cmdPeriodoAnterior
        '
        Me.cmdPeriodoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPeriodoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPeriodoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPeriodoAnterior.Image = CType(resources.GetObject("cmdPeriodoAnterior.Image"), System.Drawing.Image)
        Me.cmdPeriodoAnterior.Location = New System.Drawing.Point(202, 61)
        Me.cmdPeriodoAnterior.Name = "cmdPeriodoAnterior"
        Me.cmdPeriodoAnterior.Picture = CType(resources.GetObject("cmdPeriodoAnterior.Picture"), System.Drawing.Image)
        Me.cmdPeriodoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPeriodoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPeriodoAnterior.TabIndex = 4
        Me.cmdPeriodoAnterior.TabStop = False
        Me.cmdPeriodoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPeriodoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroPeriodo
        '
        Me.cmdPrimeiroPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroPeriodo.Image = CType(resources.GetObject("cmdPrimeiroPeriodo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroPeriodo.Location = New System.Drawing.Point(186, 61)
        Me.cmdPrimeiroPeriodo.Name = "cmdPrimeiroPeriodo"
        Me.cmdPrimeiroPeriodo.Picture = CType(resources.GetObject("cmdPrimeiroPeriodo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroPeriodo.Size = New System.Drawing.Size(20, 19)
        Me.cmdPrimeiroPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroPeriodo.TabIndex = 5
        Me.cmdPrimeiroPeriodo.TabStop = False
        Me.cmdPrimeiroPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroPeriodo.UseVisualStyleBackColor = False
        '
        'cmdUltimoPeriodo
        '
        Me.cmdUltimoPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoPeriodo.Image = CType(resources.GetObject("cmdUltimoPeriodo.Image"), System.Drawing.Image)
        Me.cmdUltimoPeriodo.Location = New System.Drawing.Point(234, 61)
        Me.cmdUltimoPeriodo.Name = "cmdUltimoPeriodo"
        Me.cmdUltimoPeriodo.Picture = CType(resources.GetObject("cmdUltimoPeriodo.Picture"), System.Drawing.Image)
        Me.cmdUltimoPeriodo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoPeriodo.TabIndex = 6
        Me.cmdUltimoPeriodo.TabStop = False
        Me.cmdUltimoPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoPeriodo.UseVisualStyleBackColor = False
        '
        'TgrTarifa
        '
        Me.TgrTarifa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TgrTarifa.AutoRedraw = True
        Me.TgrTarifa.Editable = True
        Me.TgrTarifa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrTarifa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrTarifa.HelpContextID = 11250
        Me.TgrTarifa.KeyPreview = True
        sugridcolumn1.Alignment = SUControls.SUGridAlignment.Centro
        sugridcolumn1.DataType = SUControls.SUGridColumnDataType.Inteiro
        sugridcolumn1.Editable = True
        sugridcolumn1.Header = "Empresa"
        sugridcolumn1.HeaderAlign = SUControls.SUGridAlignment.Centro
        sugridcolumn1.LeaveIfEmpty = True
        sugridcolumn1.LeaveIfZero = True
        sugridcolumn1.Length = 0
        sugridcolumn1.Mask = "##0"
        sugridcolumn1.Required = True
        sugridcolumn1.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem1.Data = "N"
        sugridvlistitem1.Text = "S"
        sugridvlistitem2.Data = "O"
        sugridvlistitem2.Text = "O"
        sugridvlistitem3.Data = "S"
        sugridvlistitem3.Text = "S"
        sugridcolumn1.VList.Add(sugridvlistitem1)
        sugridcolumn1.VList.Add(sugridvlistitem2)
        sugridcolumn1.VList.Add(sugridvlistitem3)
        sugridcolumn1.VListDefault = 1
        sugridcolumn1.VListStyle = 0
        sugridcolumn1.Width = 8
        sugridcolumn1.ZeroIsValid = False
        sugridcolumn2.Alignment = SUControls.SUGridAlignment.Esquerda
        sugridcolumn2.Header = "Descrição"
        sugridcolumn2.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        sugridcolumn2.Length = 200
        sugridcolumn2.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn2.VListStyle = 0
        sugridcolumn2.Width = 20
        sugridcolumn2.ZeroIsValid = False
        sugridcolumn3.Alignment = SUControls.SUGridAlignment.Centro
        sugridcolumn3.DataType = SUControls.SUGridColumnDataType.Inteiro
        sugridcolumn3.Editable = True
        sugridcolumn3.Header = "Linha"
        sugridcolumn3.HeaderAlign = SUControls.SUGridAlignment.Centro
        sugridcolumn3.Length = 0
        sugridcolumn3.Mask = "##0"
        sugridcolumn3.Required = True
        sugridcolumn3.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem4.Data = "N"
        sugridvlistitem4.Text = "O"
        sugridvlistitem5.Data = "O"
        sugridvlistitem5.Text = "N"
        sugridcolumn3.VList.Add(sugridvlistitem4)
        sugridcolumn3.VList.Add(sugridvlistitem5)
        sugridcolumn3.VListDefault = 1
        sugridcolumn3.VListStyle = 0
        sugridcolumn3.Width = 8
        sugridcolumn3.ZeroIsValid = False
        sugridcolumn4.Alignment = SUControls.SUGridAlignment.Esquerda
        sugridcolumn4.Header = "Descrição"
        sugridcolumn4.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        sugridcolumn4.Length = 4
        sugridcolumn4.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem6.Data = "A"
        sugridvlistitem6.Text = "A"
        sugridcolumn4.VList.Add(sugridvlistitem6)
        sugridcolumn4.VListDefault = 1
        sugridcolumn4.VListStyle = 0
        sugridcolumn4.Width = 19
        sugridcolumn4.ZeroIsValid = False
        sugridcolumn5.Alignment = SUControls.SUGridAlignment.Centro
        sugridcolumn5.DataType = SUControls.SUGridColumnDataType.Inteiro
        sugridcolumn5.Editable = True
        sugridcolumn5.Header = "Período"
        sugridcolumn5.HeaderAlign = SUControls.SUGridAlignment.Centro
        sugridcolumn5.Length = 0
        sugridcolumn5.Mask = "#0"
        sugridcolumn5.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem7.Data = "N"
        sugridvlistitem7.Text = "N"
        sugridcolumn5.VList.Add(sugridvlistitem7)
        sugridcolumn5.VListDefault = 1
        sugridcolumn5.VListStyle = 0
        sugridcolumn5.Width = 8
        sugridcolumn5.ZeroIsValid = False
        sugridcolumn6.Alignment = SUControls.SUGridAlignment.Centro
        sugridcolumn6.DataType = SUControls.SUGridColumnDataType.Inteiro
        sugridcolumn6.Header = "Data de Início e Fim"
        sugridcolumn6.Length = 0
        sugridcolumn6.Mask = "#"
        sugridcolumn6.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem8.Data = "N"
        sugridvlistitem8.Text = "N"
        sugridcolumn6.VList.Add(sugridvlistitem8)
        sugridcolumn6.VListDefault = 1
        sugridcolumn6.VListStyle = 0
        sugridcolumn6.Width = 22
        sugridcolumn6.ZeroIsValid = False
        sugridcolumn7.Alignment = SUControls.SUGridAlignment.Centro
        sugridcolumn7.DataType = SUControls.SUGridColumnDataType.Inteiro
        sugridcolumn7.Editable = True
        sugridcolumn7.Header = "Valor"
        sugridcolumn7.HeaderAlign = SUControls.SUGridAlignment.Centro
        sugridcolumn7.Length = 0
        sugridcolumn7.Mask = "###0.00"
        sugridcolumn7.Required = True
        sugridcolumn7.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem9.Data = "N 4,2"
        sugridvlistitem9.Text = "N"
        sugridvlistitem10.Data = "O"
        sugridvlistitem10.Text = "O"
        sugridcolumn7.VList.Add(sugridvlistitem9)
        sugridcolumn7.VList.Add(sugridvlistitem10)
        sugridcolumn7.VListDefault = 1
        sugridcolumn7.VListStyle = 0
        sugridcolumn7.Width = 10
        sugridcolumn7.ZeroIsValid = False
        sugridcolumn8.Alignment = SUControls.SUGridAlignment.Esquerda
        sugridcolumn8.DataType = SUControls.SUGridColumnDataType.Inteiro
        sugridcolumn8.Editable = True
        sugridcolumn8.Header = "Mensal"
        sugridcolumn8.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        sugridcolumn8.Length = 0
        sugridcolumn8.Scrollbar = SUControls.SUGridScrollBar.None
        sugridvlistitem11.Data = "-2"
        sugridvlistitem11.Text = ""
        sugridvlistitem12.Data = "0"
        sugridvlistitem12.Text = "Não"
        sugridvlistitem13.Data = "-1"
        sugridvlistitem13.Text = "Sim"
        sugridcolumn8.VList.Add(sugridvlistitem11)
        sugridcolumn8.VList.Add(sugridvlistitem12)
        sugridcolumn8.VList.Add(sugridvlistitem13)
        sugridcolumn8.VListDefault = 1
        sugridcolumn8.VListStyle = 17
        sugridcolumn8.VListTranslate = True
        sugridcolumn8.VListType = SUControls.SUGridVListType.ByData
        sugridcolumn8.Width = 7
        sugridcolumn8.ZeroIsValid = False
        sugridlayout1.Columns.Add(sugridcolumn1)
        sugridlayout1.Columns.Add(sugridcolumn2)
        sugridlayout1.Columns.Add(sugridcolumn3)
        sugridlayout1.Columns.Add(sugridcolumn4)
        sugridlayout1.Columns.Add(sugridcolumn5)
        sugridlayout1.Columns.Add(sugridcolumn6)
        sugridlayout1.Columns.Add(sugridcolumn7)
        sugridlayout1.Columns.Add(sugridcolumn8)
        Me.TgrTarifa.Layouts.Add(sugridlayout1)
        Me.TgrTarifa.LineInsertType = SUControls.SUGridLineInsertType.Depois
        Me.TgrTarifa.Location = New System.Drawing.Point(4, 86)
        Me.TgrTarifa.Name = "TgrTarifa"
        Me.TgrTarifa.RemoveEmptyRowOnExit = True
        Me.TgrTarifa.Size = New System.Drawing.Size(664, 267)
        Me.TgrTarifa.TabIndex = 2
        '
        'mskDtRefPeriodo
        '
        Me.mskDtRefPeriodo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtRefPeriodo.Caption = "Data de Referência:"
        Me.mskDtRefPeriodo.ConsiderNullAsZero = False
        Me.mskDtRefPeriodo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtRefPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefPeriodo.HelpButton = True
        Me.mskDtRefPeriodo.KeyPreview = True
        Me.mskDtRefPeriodo.Location = New System.Drawing.Point(3, 61)
        Me.mskDtRefPeriodo.Mask = "MM/YYYY"
        Me.mskDtRefPeriodo.Name = "mskDtRefPeriodo"
        Me.mskDtRefPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Date
        Me.mskDtRefPeriodo.Size = New System.Drawing.Size(182, 20)
        Me.mskDtRefPeriodo.TabIndex = 1
        Me.mskDtRefPeriodo.Version = SUControls.SUMaskButton.SemHelp
        '
        'txtCdLotacao
        '
        Me.txtCdLotacao.Caption = "Lotação:"
        Me.txtCdLotacao.ConsiderNullAsZero = False
        Me.txtCdLotacao.DescriptionLength = 26
        Me.txtCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLotacao.HelpButton = True
        Me.txtCdLotacao.KeyPreview = True
        Me.txtCdLotacao.Location = New System.Drawing.Point(55, 39)
        Me.txtCdLotacao.MaxLength = 47
        Me.txtCdLotacao.Name = "txtCdLotacao"
        Me.txtCdLotacao.Size = New System.Drawing.Size(544, 20)
        Me.txtCdLotacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sububuttonbarbutton1.AccessKey = "G"
        sububuttonbarbutton1.Default = True
        sububuttonbarbutton1.Enabled = False
        sububuttonbarbutton1.Text = "Grava"
        sububuttonbarbutton2.AccessKey = "E"
        sububuttonbarbutton2.CausesValidation = False
        sububuttonbarbutton2.Default = True
        sububuttonbarbutton2.Enabled = False
        sububuttonbarbutton2.Text = "Exclui"
        sububuttonbarbutton3.AccessKey = "I"
        sububuttonbarbutton3.Default = True
        sububuttonbarbutton3.Text = "Imprime"
        sububuttonbarbutton4.AccessKey = "L"
        sububuttonbarbutton4.CausesValidation = False
        sububuttonbarbutton4.Default = True
        sububuttonbarbutton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sububuttonbarbutton1)
        Me.sbbButtonBar.Buttons.Add(sububuttonbarbutton2)
        Me.sbbButtonBar.Buttons.Add(sububuttonbarbutton3)
        Me.sbbButtonBar.Buttons.Add(sububuttonbarbutton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(673, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmTarifaTransporte
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(673, 358)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdProximoPeriodo)
        Me.Controls.Add(Me.cmdPeriodoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroPeriodo)
        Me.Controls.Add(Me.cmdUltimoPeriodo)
        Me.Controls.Add(Me.TgrTarifa)
        Me.Controls.Add(Me.mskDtRefPeriodo)
        Me.Controls.Add(Me.txtCdLotacao)
        Me.HelpContextID = 11250
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(193, 493)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTarifaTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tarifa"
        CType(Me.TgrTarifa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdProximoPeriodo As SUControls.SUFocusButton
    Public WithEvents cmdPeriodoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroPeriodo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoPeriodo As SUControls.SUFocusButton
    Public WithEvents TgrTarifa As SUControls.SUGrid
    Public WithEvents mskDtRefPeriodo As SUControls.SUMask
    Public WithEvents txtCdLotacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
