<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFDConteudoInformadoSeleciona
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFDConteudoInformadoSeleciona))
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgGrid = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgGrid.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgGrid
        '
        Me.trgGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrid.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrid.Layouts.Add(GridLayout1)
        Me.trgGrid.LineInsertType = SUControls.SUGridLineInsertType.giAutomatic
        Me.trgGrid.Location = New System.Drawing.Point(0, 36)
        Me.trgGrid.MarqueeStyle = SUControls.SUGridMarqueeStyle.giDottedCellBorder
        Me.trgGrid.Name = "trgGrid"
        Me.trgGrid.RemoveEmptyRowOnExit = True
        Me.trgGrid.Size = New System.Drawing.Size(841, 232)
        Me.trgGrid.TabIndex = 1
        Me.trgGrid.UserLayout = False
        GridLayout1.Columns.Add(SUGridColumn1)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.giLeftJustify
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.giCTCheckBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.giCTCharacter
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.giFontNormal
        SUGridColumn1.Header = "Descrição"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.giLeftJustify
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.giFontNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 100
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.giFixedList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 100
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(841, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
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
        'frmFDConteudoInformadoSeleciona
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(841, 268)
        Me.HelpContextID = 970000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 162)
        Me.MaxButton = False
        Me.Name = "frmFDConteudoInformadoSeleciona"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Conteúdo Informado"
        Me.Controls.Add(Me.trgGrid)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgGrid.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgGrid As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
