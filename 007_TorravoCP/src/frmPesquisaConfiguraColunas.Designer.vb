<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPesquisaConfiguraColunas
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPesquisaConfiguraColunas))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgConfiguracoes = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgConfiguracoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgConfiguracoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "A"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = True
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Aplicar"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "D"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = True
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Desfazer"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Mover para cima"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "B"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = False
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.Picture = CType(resources.GetObject("sbbButtonBar_B04.Picture"), System.Drawing.Image)
        SUButtonBarButton4.SeparatorAfter = True
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Mover para baixo"
        SUButtonBarButton4.Visible = True
        SUButtonBarButton5.AccessKey = "R"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = False
        SUButtonBarButton5.Enabled = True
        SUButtonBarButton5.Name = "sbbButtonBar_B05"
        SUButtonBarButton5.Picture = CType(resources.GetObject("sbbButtonBar_B05.Picture"), System.Drawing.Image)
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Restaurar configurações originais"
        SUButtonBarButton5.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(361, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgConfiguracoes
        '
        Me.trgConfiguracoes.ExitMode = SUControls.SUGridSelectionExitMode.ExcludeFirstRow
        Me.trgConfiguracoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConfiguracoes.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgConfiguracoes.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgConfiguracoes.Layouts.Add(SUGridLayout1)
        Me.trgConfiguracoes.LineInsertType = SUControls.SUGridLineInsertType.SomeWhere
        Me.trgConfiguracoes.Location = New System.Drawing.Point(5, 40)
        Me.trgConfiguracoes.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderAndDataCellBorder
        Me.trgConfiguracoes.Name = "trgConfiguracoes"
        Me.trgConfiguracoes.RemoveEmptyRowOnExit = True
        Me.trgConfiguracoes.Size = New System.Drawing.Size(350, 358)
        Me.trgConfiguracoes.Sorted = True
        Me.trgConfiguracoes.TabIndex = 0
        Me.trgConfiguracoes.Tag = "TTTT"
        '
        'SUGridColumn1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.CheckBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Logic
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'frmPesquisaConfiguraColunas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(361, 404)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmPesquisaConfiguraColunas"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Text = "Configuração de colunas"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgConfiguracoes)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgConfiguracoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgConfiguracoes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgConfiguracoes As SUControls.SUGrid
End Class
