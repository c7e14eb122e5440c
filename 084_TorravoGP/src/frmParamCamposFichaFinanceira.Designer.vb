<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmParamCamposFichaFinanceira
    '''<summary>
    ''' Required designer variable.
    '''</summary>
    Private components As System.ComponentModel.IContainer = Nothing

    '''<summary>
    ''' Clean up any resources being used.
    '''</summary>
    '''<param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '''<summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParamCamposFichaFinanceira))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgFichaFinanceira = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDescricao = New SUControls.SUMask()
        Me.mskCodigo = New SUControls.SUMask()
        Me.cmdIdentProximo = New SUControls.SUFocusButton()
        Me.cmdIdentAnterior = New SUControls.SUFocusButton()
        Me.cmdIdentPrimeiro = New SUControls.SUFocusButton()
        Me.cmdIdentUltimo = New SUControls.SUFocusButton()
        CType(Me.trgFichaFinanceira, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFichaFinanceira.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgFichaFinanceira
        '
        Me.trgFichaFinanceira.Editable = True
        Me.trgFichaFinanceira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFichaFinanceira.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFichaFinanceira.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFichaFinanceira.Layouts.Add(SUGridLayout1)
        Me.trgFichaFinanceira.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgFichaFinanceira.Location = New System.Drawing.Point(8, 104)
        Me.trgFichaFinanceira.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCellOnly
        Me.trgFichaFinanceira.Name = "trgFichaFinanceira"
        Me.trgFichaFinanceira.RemoveEmptyRowOnExit = True
        Me.trgFichaFinanceira.Size = New System.Drawing.Size(537, 232)
        Me.trgFichaFinanceira.TabIndex = 3
        Me.trgFichaFinanceira.UserLayout = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VList.Add(SUGridVListItem9)
        SUGridColumn4.VList.Add(SUGridVListItem10)
        SUGridColumn4.VList.Add(SUGridVListItem11)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Custom
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.SmallInt
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.Editable
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 8
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Custom
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.Editable
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 45
        '
        'SUGridColumn3
        '
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Custom
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn3.Header = "Informação da Verba"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 5
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Required = True
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.ReadOnlyList
        SUGridColumn3.VListValidate = True
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 25
        '
        'SUGridVListItem1
        '
        SUGridVListItem1.Data = "HI"
        SUGridVListItem1.Text = "HI - Horas Integral"
        '
        'SUGridVListItem2
        '
        SUGridVListItem2.Data = "HM"
        SUGridVListItem2.Text = "HM - Horas Mensais"
        '
        'SUGridVListItem3
        '
        SUGridVListItem3.Data = "QI"
        SUGridVListItem3.Text = "QI - Quantidade Integral"
        '
        'SUGridVListItem4
        '
        SUGridVListItem4.Data = "QM"
        SUGridVListItem4.Text = "QM - Quantidade Mensal"
        '
        'SUGridVListItem5
        '
        SUGridVListItem5.Data = "VB"
        SUGridVListItem5.Text = "VB - Valor Base"
        '
        'SUGridVListItem6
        '
        SUGridVListItem6.Data = "VC"
        SUGridVListItem6.Text = "VC - Valor Complemento"
        '
        'SUGridVListItem7
        '
        SUGridVListItem7.Data = "VI"
        SUGridVListItem7.Text = "VI - Valor Integral"
        '
        'SUGridVListItem8
        '
        SUGridVListItem8.Data = "VL"
        SUGridVListItem8.Text = "VL - Valor Lançado"
        '
        'SUGridVListItem9
        '
        SUGridVListItem9.Data = "VM"
        SUGridVListItem9.Text = "VM - Valor Mensal"
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Custom
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn4.Header = "+/-"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 5
        SUGridColumn4.Mask = "&"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.ReadOnlyList
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 6
        '
        'SUGridVListItem10
        '
        SUGridVListItem10.Data = "+"
        SUGridVListItem10.Text = ""
        '
        'SUGridVListItem11
        '
        SUGridVListItem11.Data = "-"
        SUGridVListItem11.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(553, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'mskDescricao
        '
        Me.mskDescricao.Caption = "Descrição:"
        Me.mskDescricao.ConsiderNullAsZero = False
        Me.mskDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricao.Location = New System.Drawing.Point(8, 72)
        Me.mskDescricao.MaxLength = 30
        Me.mskDescricao.Name = "mskDescricao"
        Me.mskDescricao.Size = New System.Drawing.Size(326, 19)
        Me.mskDescricao.TabIndex = 2
        Me.mskDescricao.Text = ""
        '
        'mskCodigo
        '
        Me.mskCodigo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCodigo.Caption = "Código:"
        Me.mskCodigo.ConsiderNullAsZero = False
        Me.mskCodigo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigo.HelpButton = True
        Me.mskCodigo.Location = New System.Drawing.Point(24, 48)
        Me.mskCodigo.Mask = "####"
        Me.mskCodigo.Name = "mskCodigo"
        Me.mskCodigo.Size = New System.Drawing.Size(101, 19)
        Me.mskCodigo.TabIndex = 1
        Me.mskCodigo.Text = ""
        '
        'cmdIdentProximo
        '
        Me.cmdIdentProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIdentProximo.Location = New System.Drawing.Point(162, 48)
        Me.cmdIdentProximo.Name = "cmdIdentProximo"
        Me.cmdIdentProximo.Picture = CType(resources.GetObject("cmdIdentProximo.Picture"), System.Drawing.Image)
        Me.cmdIdentProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdIdentProximo.TabIndex = 6
        Me.cmdIdentProximo.TabStop = False
        '
        'cmdIdentAnterior
        '
        Me.cmdIdentAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIdentAnterior.Location = New System.Drawing.Point(145, 48)
        Me.cmdIdentAnterior.Name = "cmdIdentAnterior"
        Me.cmdIdentAnterior.Picture = CType(resources.GetObject("cmdIdentAnterior.Picture"), System.Drawing.Image)
        Me.cmdIdentAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIdentAnterior.TabIndex = 5
        Me.cmdIdentAnterior.TabStop = False
        '
        'cmdIdentPrimeiro
        '
        Me.cmdIdentPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIdentPrimeiro.Location = New System.Drawing.Point(128, 48)
        Me.cmdIdentPrimeiro.Name = "cmdIdentPrimeiro"
        Me.cmdIdentPrimeiro.Picture = CType(resources.GetObject("cmdIdentPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdIdentPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdIdentPrimeiro.TabIndex = 4
        Me.cmdIdentPrimeiro.TabStop = False
        '
        'cmdIdentUltimo
        '
        Me.cmdIdentUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIdentUltimo.Location = New System.Drawing.Point(179, 48)
        Me.cmdIdentUltimo.Name = "cmdIdentUltimo"
        Me.cmdIdentUltimo.Picture = CType(resources.GetObject("cmdIdentUltimo.Picture"), System.Drawing.Image)
        Me.cmdIdentUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdIdentUltimo.TabIndex = 7
        Me.cmdIdentUltimo.TabStop = False
        '
        'frmParamCamposFichaFinanceira
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(553, 343)
        Me.HelpContextID = 104000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 162)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParamCamposFichaFinanceira"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização dos Campos da Ficha Financeira"
        Me.Controls.Add(Me.trgFichaFinanceira)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDescricao)
        Me.Controls.Add(Me.mskCodigo)
        Me.Controls.Add(Me.cmdIdentProximo)
        Me.Controls.Add(Me.cmdIdentAnterior)
        Me.Controls.Add(Me.cmdIdentPrimeiro)
        Me.Controls.Add(Me.cmdIdentUltimo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgFichaFinanceira, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFichaFinanceira.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgFichaFinanceira As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDescricao As SUControls.SUMask
    Public WithEvents mskCodigo As SUControls.SUMask
    Public WithEvents cmdIdentProximo As SUControls.SUFocusButton
    Public WithEvents cmdIdentAnterior As SUControls.SUFocusButton
    Public WithEvents cmdIdentPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdIdentUltimo As SUControls.SUFocusButton
End Class
