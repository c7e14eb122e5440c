<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDeParaDesligamentoHomologNet
    Inherits frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeParaDesligamentoHomologNet))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.GrdDeParaDesligamento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.GrdDeParaDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrdDeParaDesligamento.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrdDeParaDesligamento
        '
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridColumn4.VList.Add(SUGridVListItem1)
        SUGridColumn4.VList.Add(SUGridVListItem2)
        SUGridColumn4.VList.Add(SUGridVListItem3)
        SUGridColumn1.VList.Add(SUGridVListItem6)
        Me.GrdDeParaDesligamento.Editable = True
        Me.GrdDeParaDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdDeParaDesligamento.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.GrdDeParaDesligamento.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GrdDeParaDesligamento.HorzScrollBar = SUControls.SUGridScrollBar.sbVisible
        Me.GrdDeParaDesligamento.Layouts.Add(SUGridLayout1)
        Me.GrdDeParaDesligamento.LineInsertType = SUControls.SUGridLineInsertType.lnInsertNone
        Me.GrdDeParaDesligamento.Location = New System.Drawing.Point(0, 41)
        Me.GrdDeParaDesligamento.MarqueeStyle = SUControls.SUGridMarqueeStyle.gmFree
        Me.GrdDeParaDesligamento.Name = "GrdDeParaDesligamento"
        Me.GrdDeParaDesligamento.Size = New System.Drawing.Size(815, 250)
        Me.GrdDeParaDesligamento.TabIndex = 0
        Me.GrdDeParaDesligamento.Tag = "3"
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.ugaCenter
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.ugcCombo
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.ugtText
        SUGridColumn4.Editable = False
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.ugFontRegular
        SUGridColumn4.Header = "Tipo de Desligamento"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.ugaRight
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.ugFontRegular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "###"
        SUGridColumn4.Required = False
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.ugcVLFixedList
        SUGridColumn4.Visible = False
        SUGridColumn4.Width = 21
        '
        'SUGridVListItem1
        '
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        '
        'SUGridVListItem2
        '
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        '
        'SUGridVListItem3
        '
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.ugaLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.ugcCombo
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.ugtFormattedText
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.ugFontRegular
        SUGridColumn1.Header = "Tipo de Desligamento"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.ugaLeft
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.ugFontRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 50
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.ugcVLFixedList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 50
        '
        'SUGridVListItem6
        '
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "A"
        '
        'SUGridColumn5
        '
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.ugaLeft
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.ugcCombo
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.ugtFormattedText
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.ugFontRegular
        SUGridColumn5.Header = "Causa de Afastamento (HomologNet)"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.ugaLeft
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.ugFontRegular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 150
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = False
        SUGridColumn5.ToolTipType = SUControls.SUGridToolTipType.gttFetch
        SUGridColumn5.VListType = SUControls.SUGridVListType.ugcVLFixedList
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 70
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(828, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = "Grava"
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = "Exclui"
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = "Limpa"
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmDeParaDesligamentoHomologNet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(828, 301)
        Me.HelpContextID = 587000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(48, 97)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmDeParaDesligamentoHomologNet"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Causas de Afastamento (TRCT)"
        Me.Controls.Add(Me.GrdDeParaDesligamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.GrdDeParaDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrdDeParaDesligamento.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents GrdDeParaDesligamento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
