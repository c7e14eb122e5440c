<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBalanceteFonteRecurso
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optListar = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optListar_001, optListar_000})
        Me.ObjectIsInitializing = False
    End Sub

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

    Public optListar As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteFonteRecurso))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optListar_001 = New SUControls.SUOptionButton()
        Me.optListar_000 = New SUControls.SUOptionButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.chkListaCodigoAplicacao = New SUControls.SUCheckBox()
        Me.trgFonteRecurso = New SUControls.SUGrid()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskMes = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.trgFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFonteRecurso.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 228)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(267, 45)
        Me.Frame1.TabIndex = 5
        Me.Frame1.Text = "Listar"
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Caption = "&Sintético"
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(154, 20)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(85, 18)
        Me.optListar_001.TabIndex = 6
        Me.optListar_001.TabStop = True
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Caption = "&Analítico"
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(42, 20)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(85, 18)
        Me.optListar_000.TabIndex = 5
        Me.optListar_000.TabStop = True
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 41)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(487, 53)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.NumericPositivo
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(391, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 137)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(487, 89)
        Me.Frame3D3.TabIndex = 3
        Me.Frame3D3.Text = "Fonte de Recursos"
        '
        'chkListaCodigoAplicacao
        '
        Me.chkListaCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaCodigoAplicacao.Location = New System.Drawing.Point(8, 20)
        Me.chkListaCodigoAplicacao.Name = "chkListaCodigoAplicacao"
        Me.chkListaCodigoAplicacao.Size = New System.Drawing.Size(213, 18)
        Me.chkListaCodigoAplicacao.TabIndex = 3
        Me.chkListaCodigoAplicacao.Text = "&Por Código da Aplicação"
        '
        'trgFonteRecurso
        '
        Me.trgFonteRecurso.Editable = True
        Me.trgFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFonteRecurso.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFonteRecurso.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFonteRecurso.HorzScrollBar = SUControls.SUGridScrollBar.None
        SUGridLayout1.Columns.AddRange(New SUControls.SUGridColumn() {SUGridColumn1, SUGridColumn2})
        Me.trgFonteRecurso.Layouts.AddRange(New SUControls.SUGridLayout() {SUGridLayout1})
        Me.trgFonteRecurso.LineInsertType = SUControls.SUGridLineInsertType.LineDefault
        Me.trgFonteRecurso.Location = New System.Drawing.Point(242, 12)
        Me.trgFonteRecurso.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowOnly
        Me.trgFonteRecurso.Name = "trgFonteRecurso"
        Me.trgFonteRecurso.RemoveEmptyRowOnExit = True
        Me.trgFonteRecurso.Size = New System.Drawing.Size(239, 70)
        Me.trgFonteRecurso.TabIndex = 4
        Me.trgFonteRecurso.Tag = "0"
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.CaixaTexto
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Alfanumerico
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Fonte de Recursos"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 6
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.ToolTipType = SUControls.SUGridToolTipType.FixedText
        SUGridColumn1.VList.AddRange(New SUControls.SUGridVListItem() {SUGridVListItem1, SUGridVListItem2})
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.AutoIncremento
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 17
        SUGridColumn1.ZeroIsValid = True
        '
        'SUGridVListItem1
        '
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 7 O"
        '
        'SUGridVListItem2
        '
        SUGridVListItem2.Data = "S"
        SUGridVListItem2.Text = "4"
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.CaixaTexto
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Alfanumerico
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Código de Aplicação"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = True
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 7
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.FixedText
        SUGridColumn2.VList.AddRange(New SUControls.SUGridVListItem() {SUGridVListItem3})
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.AutoIncremento
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 21
        '
        'SUGridVListItem3
        '
        SUGridVListItem3.Data = "N"
        SUGridVListItem3.Text = ""
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 95)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(269, 41)
        Me.Frame3D1.TabIndex = 2
        Me.Frame3D1.Text = "Período"
        '
        'mskMes
        '
        Me.mskMes.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskMes.Caption = "Mês:"
        Me.mskMes.ConsiderNullAsZero = False
        Me.mskMes.DataType = SUControls.SUMaskDataType.NumericPositivo
        Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMes.Location = New System.Drawing.Point(24, 16)
        Me.mskMes.Mask = "##"
        Me.mskMes.Name = "mskMes"
        Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskMes.Size = New System.Drawing.Size(57, 19)
        Me.mskMes.TabIndex = 2
        Me.mskMes.Text = ""
        '
        'SpndtMes
        '
        Me.SpndtMes.Enabled = True
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(80, 16)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 9
        Me.SpndtMes.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.AutoSize = False
        Me.lblDsMesExtenso.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(100, 18)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(137, 13)
        Me.lblDsMesExtenso.TabIndex = 10
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.AddRange(New SUControls.SUButtonBarButton() {SUButtonBarButton1, SUButtonBarButton2, SUButtonBarButton3})
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(497, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'frmBalanceteFonteRecurso
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(497, 279)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(741, 298)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBalanceteFonteRecurso"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Balancete por Fonte de Recursos"
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.optListar_001)
        Me.Frame1.Controls.Add(Me.optListar_000)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.chkListaCodigoAplicacao)
        Me.Frame3D3.Controls.Add(Me.trgFonteRecurso)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.mskMes)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.trgFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFonteRecurso.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents chkListaCodigoAplicacao As SUControls.SUCheckBox
    Public WithEvents trgFonteRecurso As SUControls.SUGrid
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
