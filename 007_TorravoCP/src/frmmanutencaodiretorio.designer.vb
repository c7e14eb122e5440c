<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoDiretorio
    Inherits SUControls.SUForm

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer.
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoDiretorio))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgDiretorios = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgDiretorios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgDiretorios.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgDiretorios
        '
        Me.trgDiretorios.Editable = True
        Me.trgDiretorios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDiretorios.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgDiretorios.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgDiretorios.Layouts.Add(SUGridLayout1)
        Me.trgDiretorios.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgDiretorios.Location = New System.Drawing.Point(8, 47)
        Me.trgDiretorios.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgDiretorios.Name = "trgDiretorios"
        Me.trgDiretorios.RemoveEmptyRowOnExit = True
        Me.trgDiretorios.Size = New System.Drawing.Size(581, 178)
        Me.trgDiretorios.TabIndex = 0
        Me.trgDiretorios.Tag = "0"
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.Header = "Exercício"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 10
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn2.Header = "Entidade"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 40
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = True
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 49
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        '
        'SUGridColumn3
        '
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn3.Header = "Diretório"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 60
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = True
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 60
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "A"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn4.Editable = False
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn4.Header = "Versão"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = ""
        SUGridColumn4.Required = False
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.Normal
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 31
        SUGridVListItem8.Data = "A"
        SUGridVListItem8.Text = "A"
        '
        'frmManutencaoDiretorio
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(596, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'frmManutencaoDiretorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(596, 233)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1, 135)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmManutencaoDiretorio"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Bases de Acesso ao Sistema"
        Me.Controls.Add(Me.trgDiretorios)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgDiretorios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgDiretorios.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents trgDiretorios As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
