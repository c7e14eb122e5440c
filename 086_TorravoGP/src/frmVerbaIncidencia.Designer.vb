<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbaIncidencia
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

    Public Label As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgIncidencia As SUControls.SUGrid
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
    '''<summary>
    '''Método necessário para suporte ao Designer - não modifique 
    '''o conteúdo deste método com o editor de códigos.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ColumnSublayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVerbaIncidencia))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgIncidencia = New SUControls.SUGrid()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_013 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgIncidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgIncidencia)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(5, 124)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(463, 133)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Incidências"
        '
        'trgIncidencia
        '
        Me.trgIncidencia.AutoRedraw = True
        Me.trgIncidencia.Editable = True
        Me.trgIncidencia.FillStyle = 0
        Me.trgIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIncidencia.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.Center
        GridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn1.Editable = True
        GridColumn1.Header = "Código"
        GridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        GridColumn1.LeaveIfEmpty = True
        GridColumn1.LeaveIfZero = True
        GridColumn1.Length = 0
        GridColumn1.Mask = "####"
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn1.ValidateWithClick = True
        GridVListItem1.Data = "N"
        GridVListItem1.Text = "S"
        GridVListItem2.Data = "O"
        GridVListItem2.Text = "O"
        GridVListItem3.Data = "S"
        GridVListItem3.Text = "S"
        GridColumn1.VList.Add(GridVListItem1)
        GridColumn1.VList.Add(GridVListItem2)
        GridColumn1.VList.Add(GridVListItem3)
        GridColumn1.VListDefault = 1
        GridColumn1.VListStyle = SUControls.SUGridColumnVListStyle.None
        GridColumn1.Width = 11
        GridColumn1.ZeroIsValid = False
        GridColumn2.Alignment = SUControls.SUGridAlignment.Left
        GridColumn2.Header = "Descrição"
        GridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn2.Length = 30
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem4.Data = "A"
        GridVListItem4.Text = "A"
        GridColumn2.VList.Add(GridVListItem4)
        GridColumn2.VListDefault = 1
        GridColumn2.VListStyle = SUControls.SUGridColumnVListStyle.None
        GridColumn2.Width = 5
        GridColumn2.ZeroIsValid = False
        ColumnSublayout1.Columns.Add(GridColumn1)
        ColumnSublayout1.Columns.Add(GridColumn2)
        Me.trgIncidencia.Layouts.Add(ColumnSublayout1)
        Me.trgIncidencia.LineInsertType = SUControls.SUGridLineInsertType.Over
        Me.trgIncidencia.Location = New System.Drawing.Point(8, 20)
        Me.trgIncidencia.Name = "trgIncidencia"
        Me.trgIncidencia.RemoveEmptyRowOnExit = True
        Me.trgIncidencia.Size = New System.Drawing.Size(448, 106)
        Me.trgIncidencia.TabIndex = 3
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(158, 95)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = 2
        Me.cboSqCalculo.TabIndex = 2
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(158, 69)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTpCalculo.Style = 2
        Me.cboTpCalculo.TabIndex = 1
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Data de Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtCompetencia.Enabled = False
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(42, 44)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtCompetencia.Size = New System.Drawing.Size(177, 20)
        Me.mskDtCompetencia.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(473, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = 0
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(12, 99)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(142, 13)
        Me.Label_013.TabIndex = 6
        Me.Label_013.Text = "Sequência de Habilitação:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = 0
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(60, 72)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(95, 14)
        Me.Label_001.TabIndex = 7
        Me.Label_001.Text = "Tipo de Cálculo:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmVerbaIncidencia
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(473, 264)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.Controls.Add(Me.Label_013)
        Me.Controls.Add(Me.Label_001)
        Me.HelpContextID = 170001
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(303, 367)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerbaIncidencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verba de Incidência"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgIncidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
