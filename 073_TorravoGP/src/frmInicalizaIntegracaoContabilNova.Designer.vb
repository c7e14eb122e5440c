<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInicalizaIntegracaoContabilNova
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInicalizaIntegracaoContabilNova))
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgGrade.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgGrade
        '
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrade.HelpContextID = 705000
        Me.trgGrade.Layouts.Add(SuGridLayout3)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.BottomGrid
        Me.trgGrade.Location = New System.Drawing.Point(10, 48)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgGrade.Size = New System.Drawing.Size(613, 340)
        Me.trgGrade.TabIndex = 1
        Me.trgGrade.Tag = "0"
        SuGridLayout3.Columns.Add(SuGridColumn15)
        '
        'SuGridColumn15
        '
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn15.ColumnType = SUControls.SUGridColumnType.CheckBox
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.Boolean
        SuGridColumn15.Editable = True
        SuGridColumn15.FetchAttributes = False
        SuGridColumn15.Field = ""
        SuGridColumn15.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn15.Header = ""
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
        SuGridColumn15.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn15.HelpButton = True
        SuGridColumn15.HelpContextID = 0
        SuGridColumn15.LeaveIfEmpty = True
        SuGridColumn15.LeaveIfZero = True
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = ""
        SuGridColumn15.Required = False
        SuGridColumn15.VListType = SUControls.SUGridVListType.Custom
        SuGridColumn15.Visible = True
        SuGridColumn15.Width = 16
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(634, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "G"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Name = "sbbButtonBar_B01"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Grava"
        SUButtonBarButton3.Visible = True
        '
        'SUButtonBarButton4
        '
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B02"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'frmInicalizaIntegracaoContabilNova
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(634, 395)
        Me.HelpContextID = 882000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(352, 232)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmInicalizaIntegracaoContabilNova"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Verifica Estrutura das Tabelas da Integração Contábil Nova"
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgGrade.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
