<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIR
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIR))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdTabelaIR = New SUControls.SUMask()
        Me.mskDtIR = New SUControls.SUMask()
        Me.txtVlEstatutario65 = New SUControls.SUMask()
        Me.txtNroDependente = New SUControls.SUMask()
        Me.txtVlDependente = New SUControls.SUMask()
        Me.txtVlPiso = New SUControls.SUMask()
        Me.cmdPrimeiroIR = New SUControls.SUFocusButton()
        Me.cmdProximoIR = New SUControls.SUFocusButton()
        Me.cmdIRAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoIR = New SUControls.SUFocusButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgIntervaloIR = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskcdTabelaIR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtIR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlEstatutario65, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNroDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPiso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgIntervaloIR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgIntervaloIR.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdTabelaIR
        '
        Me.mskcdTabelaIR.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdTabelaIR.Caption = "Código da Tabela:"
        Me.mskcdTabelaIR.ConsiderNullAsZero = False
        Me.mskcdTabelaIR.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdTabelaIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTabelaIR.HelpButton = True
        Me.mskcdTabelaIR.HelpContextID = 26000
        Me.mskcdTabelaIR.Location = New System.Drawing.Point(102, 67)
        Me.mskcdTabelaIR.Mask = "###"
        Me.mskcdTabelaIR.Name = "mskcdTabelaIR"
        Me.mskcdTabelaIR.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTabelaIR.Size = New System.Drawing.Size(145, 19)
        Me.mskcdTabelaIR.TabIndex = 6
        Me.mskcdTabelaIR.Text = ""
        '
        'mskDtIR
        '
        Me.mskDtIR.Caption = "Data de Referência:"
        Me.mskDtIR.ConsiderNullAsZero = False
        Me.mskDtIR.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtIR.HelpButton = True
        Me.mskDtIR.HelpContextID = 26000
        Me.mskDtIR.Location = New System.Drawing.Point(94, 43)
        Me.mskDtIR.Mask = "MM/YYYY"
        Me.mskDtIR.Name = "mskDtIR"
        Me.mskDtIR.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtIR.Size = New System.Drawing.Size(189, 19)
        Me.mskDtIR.TabIndex = 0
        Me.mskDtIR.Text = ""
        Me.mskDtIR.Version = SUControls.SUMaskButton.NewStyle
        '
        'txtVlEstatutario65
        '
        Me.txtVlEstatutario65.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlEstatutario65.Caption = "Valor para Estatutário de 65 anos:"
        Me.txtVlEstatutario65.ConsiderNullAsZero = False
        Me.txtVlEstatutario65.DataType = SUControls.SUMaskDataType.Character
        Me.txtVlEstatutario65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlEstatutario65.HelpContextID = 26000
        Me.txtVlEstatutario65.Location = New System.Drawing.Point(30, 162)
        Me.txtVlEstatutario65.Mask = "########0,00"
        Me.txtVlEstatutario65.MaxLength = 17
        Me.txtVlEstatutario65.Name = "txtVlEstatutario65"
        Me.txtVlEstatutario65.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlEstatutario65.Size = New System.Drawing.Size(293, 19)
        Me.txtVlEstatutario65.TabIndex = 11
        Me.txtVlEstatutario65.Text = ""
        '
        'txtNroDependente
        '
        Me.txtNroDependente.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtNroDependente.Caption = "Número Limite de Dependentes:"
        Me.txtNroDependente.ConsiderNullAsZero = False
        Me.txtNroDependente.DataType = SUControls.SUMaskDataType.Character
        Me.txtNroDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNroDependente.HelpContextID = 26000
        Me.txtNroDependente.Location = New System.Drawing.Point(38, 138)
        Me.txtNroDependente.Mask = "##0"
        Me.txtNroDependente.Name = "txtNroDependente"
        Me.txtNroDependente.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtNroDependente.Size = New System.Drawing.Size(286, 19)
        Me.txtNroDependente.TabIndex = 10
        Me.txtNroDependente.Text = ""
        '
        'txtVlDependente
        '
        Me.txtVlDependente.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlDependente.Caption = "Valor por Dependente:"
        Me.txtVlDependente.ConsiderNullAsZero = False
        Me.txtVlDependente.DataType = SUControls.SUMaskDataType.Character
        Me.txtVlDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDependente.HelpContextID = 26000
        Me.txtVlDependente.Location = New System.Drawing.Point(82, 115)
        Me.txtVlDependente.Mask = "########0,00"
        Me.txtVlDependente.Name = "txtVlDependente"
        Me.txtVlDependente.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlDependente.Size = New System.Drawing.Size(242, 19)
        Me.txtVlDependente.TabIndex = 9
        Me.txtVlDependente.Text = ""
        '
        'txtVlPiso
        '
        Me.txtVlPiso.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlPiso.Caption = "Valor Mínimo de Retenção:"
        Me.txtVlPiso.ConsiderNullAsZero = False
        Me.txtVlPiso.DataType = SUControls.SUMaskDataType.Character
        Me.txtVlPiso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPiso.HelpContextID = 26000
        Me.txtVlPiso.Location = New System.Drawing.Point(58, 92)
        Me.txtVlPiso.Mask = "########0,00"
        Me.txtVlPiso.MaxLength = 17
        Me.txtVlPiso.Name = "txtVlPiso"
        Me.txtVlPiso.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlPiso.Size = New System.Drawing.Size(266, 19)
        Me.txtVlPiso.TabIndex = 8
        Me.txtVlPiso.Text = ""
        '
        'cmdPrimeiroIR
        '
        Me.cmdPrimeiroIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroIR.HelpContextID = 26000
        Me.cmdPrimeiroIR.Location = New System.Drawing.Point(282, 43)
        Me.cmdPrimeiroIR.Name = "cmdPrimeiroIR"
        Me.cmdPrimeiroIR.Picture = CType(resources.GetObject("cmdPrimeiroIR.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIR.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIR.TabIndex = 2
        Me.cmdPrimeiroIR.TabStop = False
        '
        'cmdProximoIR
        '
        Me.cmdProximoIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIR.HelpContextID = 26000
        Me.cmdProximoIR.Location = New System.Drawing.Point(315, 43)
        Me.cmdProximoIR.Name = "cmdProximoIR"
        Me.cmdProximoIR.Picture = CType(resources.GetObject("cmdProximoIR.Picture"), System.Drawing.Image)
        Me.cmdProximoIR.Size = New System.Drawing.Size(16, 19)
        Me.cmdProximoIR.TabIndex = 4
        Me.cmdProximoIR.TabStop = False
        '
        'cmdIRAnterior
        '
        Me.cmdIRAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIRAnterior.HelpContextID = 26000
        Me.cmdIRAnterior.Location = New System.Drawing.Point(298, 43)
        Me.cmdIRAnterior.Name = "cmdIRAnterior"
        Me.cmdIRAnterior.Picture = CType(resources.GetObject("cmdIRAnterior.Picture"), System.Drawing.Image)
        Me.cmdIRAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIRAnterior.TabIndex = 3
        Me.cmdIRAnterior.TabStop = False
        '
        'cmdUltimoIR
        '
        Me.cmdUltimoIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoIR.HelpContextID = 26000
        Me.cmdUltimoIR.Location = New System.Drawing.Point(329, 43)
        Me.cmdUltimoIR.Name = "cmdUltimoIR"
        Me.cmdUltimoIR.Picture = CType(resources.GetObject("cmdUltimoIR.Picture"), System.Drawing.Image)
        Me.cmdUltimoIR.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoIR.TabIndex = 5
        Me.cmdUltimoIR.TabStop = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.HelpContextID = 26000
        Me.Frame3D1.Location = New System.Drawing.Point(10, 192)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(510, 146)
        Me.Frame3D1.TabIndex = 12
        Me.Frame3D1.Text = "Intervalo IR"
        '
        'trgIntervaloIR
        '
        Me.trgIntervaloIR.Editable = True
        Me.trgIntervaloIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIntervaloIR.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgIntervaloIR.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgIntervaloIR.HelpContextID = 26000
        Me.trgIntervaloIR.Layouts.Add(SuGridLayout1)
        Me.trgIntervaloIR.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgIntervaloIR.Location = New System.Drawing.Point(8, 20)
        Me.trgIntervaloIR.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowOnly
        Me.trgIntervaloIR.Name = "trgIntervaloIR"
        Me.trgIntervaloIR.RemoveEmptyRowOnExit = True
        Me.trgIntervaloIR.Size = New System.Drawing.Size(490, 106)
        Me.trgIntervaloIR.TabIndex = 12
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn2.VList.Add(SuGridVListItem3)
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Character
        SuGridColumn1.Editable = False
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.Header = "Valor da Base Inicial"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = False
        SuGridColumn1.LeaveIfZero = False
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = ""
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = SUControls.SUGridVListType.Alpha
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 21
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.Header = "Valor da Base Final"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "#########0.00"
        SuGridColumn2.Required = True
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListType = SUControls.SUGridVListType.Alpha
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 21
        SuGridVListItem1.Data = "N 9,2"
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Editable = True
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn3.Header = "Percentual (%)"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = False
        SuGridColumn3.LeaveIfZero = False
        SuGridColumn3.Length = 20
        SuGridColumn3.Mask = "###0.00"
        SuGridColumn3.Required = True
        SuGridColumn3.VListType = SUControls.SUGridVListType.Alpha
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 15
        SuGridColumn3.ZeroIsValid = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn4.Editable = True
        SuGridColumn4.FetchAttributes = False
        SuGridColumn4.Field = ""
        SuGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn4.Header = "Valor a Deduzir"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn4.HelpButton = False
        SuGridColumn4.HelpContextID = 0
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "#########0.00"
        SuGridColumn4.Required = True
        SuGridColumn4.VListType = SUControls.SUGridVListType.Alpha
        SuGridColumn4.Visible = True
        SuGridColumn4.Width = 16
        SuGridColumn4.ZeroIsValid = True
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 26000
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(527, 39)
        Me.sbbButtonBar.TabIndex = 7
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
        SuButtonBarButton3.CausesValidation = True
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
        '
        'frmIR
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(527, 354)
        Me.HelpContextID = 26000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(283, 120)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmIR"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Imposto de Renda"
        Me.Controls.Add(Me.mskcdTabelaIR)
        Me.Controls.Add(Me.mskDtIR)
        Me.Controls.Add(Me.txtVlEstatutario65)
        Me.Controls.Add(Me.txtNroDependente)
        Me.Controls.Add(Me.txtVlDependente)
        Me.Controls.Add(Me.txtVlPiso)
        Me.Controls.Add(Me.cmdPrimeiroIR)
        Me.Controls.Add(Me.cmdProximoIR)
        Me.Controls.Add(Me.cmdIRAnterior)
        Me.Controls.Add(Me.cmdUltimoIR)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.trgIntervaloIR)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTabelaIR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtIR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlEstatutario65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNroDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPiso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgIntervaloIR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgIntervaloIR.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskcdTabelaIR As SUControls.SUMask
    Public WithEvents mskDtIR As SUControls.SUMask
    Public WithEvents txtVlEstatutario65 As SUControls.SUMask
    Public WithEvents txtNroDependente As SUControls.SUMask
    Public WithEvents txtVlDependente As SUControls.SUMask
    Public WithEvents txtVlPiso As SUControls.SUMask
    Public WithEvents cmdPrimeiroIR As SUControls.SUFocusButton
    Public WithEvents cmdProximoIR As SUControls.SUFocusButton
    Public WithEvents cmdIRAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIR As SUControls.SUFocusButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgIntervaloIR As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
