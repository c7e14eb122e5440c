<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialConverteIndAdmissao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialConverteIndAdmissao))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgFuncionarios = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgFuncionarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFuncionarios.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgFuncionarios
        '
        Me.trgFuncionarios.Editable = True
        Me.trgFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFuncionarios.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFuncionarios.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFuncionarios.Layouts.Add(SUGridLayout1)
        Me.trgFuncionarios.Location = New System.Drawing.Point(24, 48)
        Me.trgFuncionarios.MarqueeStyle = SUControls.SUGridMarqueeStyle.Row
        Me.trgFuncionarios.Name = "trgFuncionarios"
        Me.trgFuncionarios.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgFuncionarios.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgFuncionarios.Size = New System.Drawing.Size(545, 178)
        Me.trgFuncionarios.TabIndex = 1
        Me.trgFuncionarios.UserLayout = False
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Label
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Nome do Funcionário/Matrícula"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.Continuous
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 40
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Label
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Boolean
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Indicativo de Admissão"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.Custom
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 40
        SUGridVListItem1.Data = " "
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = " "
        SUGridVListItem2.Text = ""
        SUGridVListItem3.Data = " "
        SUGridVListItem3.Text = ""
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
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
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(593, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmeSocialConverteIndAdmissao
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(593, 247)
        Me.HelpContextID = 872000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmeSocialConverteIndAdmissao"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Converte Indicativo de Admissão de Reintegrados"
        Me.Controls.Add(Me.trgFuncionarios)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgFuncionarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFuncionarios.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgFuncionarios As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
