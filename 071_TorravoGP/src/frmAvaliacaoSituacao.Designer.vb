<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoSituacao
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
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
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvaliacaoSituacao))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgSequencia = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgSequencia.SuspendLayout()
        Me.SuspendLayout()
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        sbbButtonBar_B01.AccessKey = "G"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = False
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Grava"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "E"
        sbbButtonBar_B02.CausesValidation = True
        sbbButtonBar_B02.Default = True
        sbbButtonBar_B02.Enabled = False
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Exclui"
        sbbButtonBar_B02.Visible = True
        sbbButtonBar_B03.AccessKey = "L"
        sbbButtonBar_B03.CausesValidation = False
        sbbButtonBar_B03.Default = True
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Limpa"
        sbbButtonBar_B03.Visible = True
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1052, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgSequencia
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Situação"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 8
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 50
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Dias do ciclo"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###0"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 13
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "Ciclos"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "###0"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 6
        SUGridColumn4.ZeroIsValid = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Faltas"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 1
        SUGridColumn5.Mask = "&"
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.None
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 6
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "Dias de Faltas"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###0"
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.None
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 14
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn7.Editable = True
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.Header = "Estágio"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 1
        SUGridColumn7.Mask = "&"
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.None
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 7
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn8.Editable = True
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = ""
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.Header = "Nota Min."
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = False
        SUGridColumn8.LeaveIfZero = False
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "###0.0000"
        SUGridColumn8.Required = False
        SUGridColumn8.VListType = SUControls.SUGridVListType.None
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 9
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn9.Editable = True
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = ""
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.Header = "Avalia"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = False
        SUGridColumn9.LeaveIfZero = False
        SUGridColumn9.Length = 1
        SUGridColumn9.Mask = "&"
        SUGridColumn9.Required = False
        SUGridColumn9.VListType = SUControls.SUGridVListType.None
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 6
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn10.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn10.Editable = True
        SUGridColumn10.FetchAttributes = False
        SUGridColumn10.Field = ""
        SUGridColumn10.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn10.Header = "Avaliação"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn10.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn10.HelpButton = True
        SUGridColumn10.HelpContextID = 0
        SUGridColumn10.LeaveIfEmpty = False
        SUGridColumn10.LeaveIfZero = False
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "####"
        SUGridColumn10.Required = False
        SUGridColumn10.VListType = SUControls.SUGridVListType.None
        SUGridColumn10.Visible = True
        SUGridColumn10.Width = 9
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn11.ColumnType = SUControls.SUGridColumnType.Control
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn11.Editable = True
        SUGridColumn11.FetchAttributes = False
        SUGridColumn11.Field = ""
        SUGridColumn11.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn11.Header = "Dias de Aviso do Estágio Probatório"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn11.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn11.HelpButton = False
        SUGridColumn11.HelpContextID = 0
        SUGridColumn11.LeaveIfEmpty = False
        SUGridColumn11.LeaveIfZero = False
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "###0"
        SUGridColumn11.Required = False
        SUGridColumn11.VListType = SUControls.SUGridVListType.None
        SUGridColumn11.Visible = True
        SUGridColumn11.Width = 35
        SUGridColumn11.ZeroIsValid = True
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        Me.trgSequencia.Editable = True
        Me.trgSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencia.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgSequencia.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgSequencia.Layouts.Add(SUGridLayout1)
        Me.trgSequencia.LineInsertType = SUControls.SUGridLineInsertType.Default
        Me.trgSequencia.Location = New System.Drawing.Point(8, 42)
        Me.trgSequencia.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgSequencia.Name = "trgSequencia"
        Me.trgSequencia.RemoveEmptyRowOnExit = True
        Me.trgSequencia.Size = New System.Drawing.Size(1033, 412)
        Me.trgSequencia.TabIndex = 1
        '
        'frmAvaliacaoSituacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(1052, 463)
        Me.HelpContextID = 428000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(91, 197)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAvaliacaoSituacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Avaliação por Situação do Contrato"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgSequencia)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgSequencia.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgSequencia As SUControls.SUGrid
End Class
