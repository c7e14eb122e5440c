<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDespesaAgrupada
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDespesaAgrupada))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.chkidAgrupamento = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ConfPrn = New SUControls.SUCommonDialog()
        Me.mskcdAgrupamento = New SUControls.SUMask()
        Me.mskdsAgrupamento = New SUControls.SUMask()
        Me.trgRelDespesaAgrupada = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdAgrupamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsAgrupamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgRelDespesaAgrupada, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgRelDespesaAgrupada.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkidAgrupamento
        '
        Me.chkidAgrupamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkidAgrupamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkidAgrupamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkidAgrupamento.Location = New System.Drawing.Point(67, 96)
        Me.chkidAgrupamento.Name = "chkidAgrupamento"
        Me.chkidAgrupamento.Size = New System.Drawing.Size(251, 18)
        Me.chkidAgrupamento.TabIndex = 2
        Me.chkidAgrupamento.Text = "&Todas as despesas ainda não agrupadas"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton3.Visible = True
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = True
        SuButtonBarButton4.Name = "sbbButtonBar_B04"
        SuButtonBarButton4.SeparatorAfter = False
        SuButtonBarButton4.Tag = ""
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton4.Visible = True
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(467, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'ConfPrn
        '
        Me.ConfPrn.Name = "ConfPrn"
        Me.ConfPrn.Name6 = "ConfPrn"
        Me.ConfPrn.ParentForm = Me
        '
        'mskcdAgrupamento
        '
        Me.mskcdAgrupamento.Caption = "Grupo:"
        Me.mskcdAgrupamento.ConsiderNullAsZero = False
        Me.mskcdAgrupamento.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdAgrupamento.DescriptionLength = 30
        Me.mskcdAgrupamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgrupamento.HelpButton = True
        Me.mskcdAgrupamento.Location = New System.Drawing.Point(28, 48)
        Me.mskcdAgrupamento.Mask = "0000"
        Me.mskcdAgrupamento.Name = "mskcdAgrupamento"
        Me.mskcdAgrupamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdAgrupamento.Size = New System.Drawing.Size(431, 19)
        Me.mskcdAgrupamento.TabIndex = 0
        Me.mskcdAgrupamento.Text = ""
        '
        'mskdsAgrupamento
        '
        Me.mskdsAgrupamento.Caption = "Descrição:"
        Me.mskdsAgrupamento.ConsiderNullAsZero = False
        Me.mskdsAgrupamento.ConsiderNumberAsString = True
        Me.mskdsAgrupamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsAgrupamento.Location = New System.Drawing.Point(8, 72)
        Me.mskdsAgrupamento.MaxLength = 100
        Me.mskdsAgrupamento.MultiLine = True
        Me.mskdsAgrupamento.Name = "mskdsAgrupamento"
        Me.mskdsAgrupamento.Size = New System.Drawing.Size(453, 19)
        Me.mskdsAgrupamento.TabIndex = 1
        Me.mskdsAgrupamento.Text = ""
        '
        'trgRelDespesaAgrupada
        '
        Me.trgRelDespesaAgrupada.Editable = True
        Me.trgRelDespesaAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelDespesaAgrupada.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgRelDespesaAgrupada.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgRelDespesaAgrupada.Layouts.Add(SuGridLayout1)
        Me.trgRelDespesaAgrupada.LineInsertType = SUControls.SUGridLineInsertType.Ultima
        Me.trgRelDespesaAgrupada.Location = New System.Drawing.Point(8, 120)
        Me.trgRelDespesaAgrupada.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgRelDespesaAgrupada.Name = "trgRelDespesaAgrupada"
        Me.trgRelDespesaAgrupada.RemoveEmptyRowOnExit = True
        Me.trgRelDespesaAgrupada.Size = New System.Drawing.Size(449, 178)
        Me.trgRelDespesaAgrupada.TabIndex = 3
        Me.trgRelDespesaAgrupada.Tag = "0"
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Esquerda
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numero
        SuGridColumn1.Editable = True
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.Normal
        SuGridColumn1.Header = "Despesa"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SuGridColumn1.HelpButton = True
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "#########"
        SuGridColumn1.Required = True
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListType = SUControls.SUGridVListType.Nenhum
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 9
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Centro
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Texto
        SuGridColumn2.Editable = False
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.Normal
        SuGridColumn2.Header = "Tipo"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 40
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = False
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListType = SUControls.SUGridVListType.Nenhum
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 4
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Esquerda
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.TextBox
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Texto
        SuGridColumn3.Editable = False
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle.Normal
        SuGridColumn3.Header = "Natureza e Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = False
        SuGridColumn3.LeaveIfZero = False
        SuGridColumn3.Length = 5
        SuGridColumn3.Mask = ""
        SuGridColumn3.Required = False
        SuGridColumn3.VListType = SUControls.SUGridVListType.Nenhum
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 40
        '
        'frmDespesaAgrupada
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(467, 304)
        Me.Controls.Add(Me.chkidAgrupamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdAgrupamento)
        Me.Controls.Add(Me.mskdsAgrupamento)
        Me.Controls.Add(Me.trgRelDespesaAgrupada)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(377, 232)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmDespesaAgrupada"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Agrupamento de Despesa"
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdAgrupamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsAgrupamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgRelDespesaAgrupada, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgRelDespesaAgrupada.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkidAgrupamento As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ConfPrn As SUControls.SUCommonDialog
    Public WithEvents mskcdAgrupamento As SUControls.SUMask
    Public WithEvents mskdsAgrupamento As SUControls.SUMask
    Public WithEvents trgRelDespesaAgrupada As SUControls.SUGrid
End Class
