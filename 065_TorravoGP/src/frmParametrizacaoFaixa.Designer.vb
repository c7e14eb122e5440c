<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmParametrizacaoFaixa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrizacaoFaixa))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgnNiveis = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgnNiveis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgnNiveis.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgnNiveis
        '
        Me.trgnNiveis.Editable = True
        Me.trgnNiveis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgnNiveis.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgnNiveis.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgnNiveis.HelpContextID = 112563
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgnNiveis.Layouts.Add(SUGridLayout1)
        Me.trgnNiveis.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertDisabled
        Me.trgnNiveis.Location = New System.Drawing.Point(2, 37)
        Me.trgnNiveis.MarqueeStyle = SUControls.SUGridMarqueeStyle.suGridMqBoth
        Me.trgnNiveis.Name = "trgnNiveis"
        Me.trgnNiveis.RemoveEmptyRowOnExit = True
        Me.trgnNiveis.Size = New System.Drawing.Size(515, 160)
        Me.trgnNiveis.TabIndex = 0
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.suGridColumnVList
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.suGridStyleBlack
        SUGridColumn1.Header = "Estrutura"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.suGridStyleBlack
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.suVListList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 23
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.suGridColumnVList
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suString
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.suGridStyleBlack
        SUGridColumn2.Header = "Nível"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.suGridStyleBlack
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 25
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListCycle = True
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.suVListList
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 46
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "  "
        SUGridVListItem5.Data = "S"
        SUGridVListItem5.Text = "Sim"
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "N"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VList.Add(SUGridVListItem6)
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.suGridColumnVList
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suString
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.suGridStyleBlack
        SUGridColumn3.Header = "Imprime"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.suGridStyleBlack
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 3
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListCycle = True
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.suVListList
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 10
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "A"
        SUGridVListItem8.Data = "S"
        SUGridVListItem8.Text = "Sim"
        SUGridVListItem9.Data = "N"
        SUGridVListItem9.Text = "N"
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VList.Add(SUGridVListItem9)
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "O"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = ""
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Cancela"
        SUButtonBarButton3.Visible = True
        '
        'frmParametrizacaoFaixa
        '
        Me.ClientSize = New System.Drawing.Size(517, 199)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(66, 69)
        Me.MaxButton = False
        Me.Name = "frmParametrizacaoFaixa"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização Faixa Salarial"
        Me.Controls.Add(Me.trgnNiveis)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgnNiveis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgnNiveis.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgnNiveis As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
