<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesligamentoHomologNet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesligamentoHomologNet))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.GrdTipoDesligamento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.GrdTipoDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrdTipoDesligamento.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrdTipoDesligamento
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.ctEdit
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.dtString
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.fsNormal
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.fsNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 3
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.vlNormal
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 7
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.ctEdit
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.dtString
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.fsNormal
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.fsNormal
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 150
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.vlNormal
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 100
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.GrdTipoDesligamento.Editable = True
        Me.GrdTipoDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdTipoDesligamento.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.GrdTipoDesligamento.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GrdTipoDesligamento.HorzScrollBar = SUControls.SUGridScrollBar.sbNone
        Me.GrdTipoDesligamento.Layouts.Add(SUGridLayout1)
        Me.GrdTipoDesligamento.LineInsertType = SUControls.SUGridLineInsertType.litCustom
        Me.GrdTipoDesligamento.Location = New System.Drawing.Point(0, 40)
        Me.GrdTipoDesligamento.MarqueeStyle = SUControls.SUGridMarqueeStyle.dgHeaderHighlightWithLevels
        Me.GrdTipoDesligamento.Name = "GrdTipoDesligamento"
        Me.GrdTipoDesligamento.Size = New System.Drawing.Size(773, 250)
        Me.GrdTipoDesligamento.TabIndex = 0
        Me.GrdTipoDesligamento.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = "Grava"
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton9.AccessKey = "L"
        SUButtonBarButton9.CausesValidation = False
        SUButtonBarButton9.Default = True
        SUButtonBarButton9.Enabled = True
        SUButtonBarButton9.Name = "sbbButtonBar_B02"
        SUButtonBarButton9.SeparatorAfter = False
        SUButtonBarButton9.Tag = "Limpa"
        SUButtonBarButton9.Text = "Limpa"
        SUButtonBarButton9.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(778, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmDesligamentoHomologNet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(778, 294)
        Me.Controls.Add(Me.GrdTipoDesligamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.HelpContextID = 584000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(312, 319)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmDesligamentoHomologNet"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Causas de Afastamento (TRCT)"
        CType(Me.GrdTipoDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrdTipoDesligamento.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents GrdTipoDesligamento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
