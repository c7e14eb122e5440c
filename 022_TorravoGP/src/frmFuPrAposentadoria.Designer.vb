<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuPrAposentadoria
    Inherits frmBase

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

    Public WithEvents trgEstadoCivil As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim gridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim column8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim item1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim item9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim suButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim suButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim suButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEstadoCivil = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEstadoCivil
        '
        Me.trgEstadoCivil.AutoRedraw = True
        Me.trgEstadoCivil.Editable = True
        Me.trgEstadoCivil.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstadoCivil.KeyPreview = True
        column1.Alignment = SUControls.SUGridAlignment.Center
        column1.DataType = SUControls.SUGridColumnDataType.Integer
        column1.Header = "Tipo Aposentadoria"
        column1.LeaveIfEmpty = True
        column1.LeaveIfZero = True
        column1.Length = 4
        column1.Mask = "####"
        column1.Required = True
        column1.Scrollbar = SUControls.SUGridScrollBar.[Default]
        column1.VListStyle = 0
        column1.Width = 17
        column1.ZeroIsValid = False
        column2.Alignment = SUControls.SUGridAlignment.Left
        column2.Header = "Descrição"
        column2.HeaderAlign = SUControls.SUGridAlignment.Left
        column2.Length = 25
        column2.Scrollbar = SUControls.SUGridScrollBar.[Default]
        column2.VListStyle = 0
        column2.Width = 26
        column2.ZeroIsValid = False
        column8.Alignment = SUControls.SUGridAlignment.Left
        column8.Editable = True
        column8.Header = "Código Fundo"
        column8.Length = 0
        column8.Scrollbar = SUControls.SUGridScrollBar.[Default]
        item1.Data = "1 - Tempo de serviço"
        item1.Text = ""
        item2.Data = "2 - Tempo de serviço Proporcional"
        item2.Text = ""
        item3.Data = "3 - Idade"
        item3.Text = ""
        item4.Data = "4 - Invalidez"
        item4.Text = ""
        item5.Data = "5 - Invalidez por acidente de trabalho"
        item5.Text = ""
        item6.Data = "6 - Invalidez por doença profissional"
        item6.Text = ""
        item7.Data = "7 - Compulsória"
        item7.Text = ""
        item8.Data = "8 - Tempo de contribuição"
        item8.Text = ""
        item9.Data = "9 - Tempo de contribuição proporcional"
        item9.Text = ""
        column8.VList.Add(item1)
        column8.VList.Add(item2)
        column8.VList.Add(item3)
        column8.VList.Add(item4)
        column8.VList.Add(item5)
        column8.VList.Add(item6)
        column8.VList.Add(item7)
        column8.VList.Add(item8)
        column8.VList.Add(item9)
        column8.VListStyle = 1
        column8.VListType = SUControls.SUGridVListType.Free
        column8.Width = 20
        column8.ZeroIsValid = False
        gridLayout1.Columns.Add(column1)
        gridLayout1.Columns.Add(column2)
        gridLayout1.Columns.Add(column8)
        Me.trgEstadoCivil.Layouts.Add(gridLayout1)
        Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.Forward
        Me.trgEstadoCivil.Location = New System.Drawing.Point(15, 41)
        Me.trgEstadoCivil.Name = "trgEstadoCivil"
        Me.trgEstadoCivil.RemoveEmptyRowOnExit = True
        Me.trgEstadoCivil.Size = New System.Drawing.Size(491, 178)
        Me.trgEstadoCivil.TabIndex = 0
        Me.trgEstadoCivil.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        suButtonBarButton1.AccessKey = "G"
        suButtonBarButton1.[Default] = True
        suButtonBarButton1.Enabled = False
        suButtonBarButton1.Text = "Grava"
        suButtonBarButton2.AccessKey = "E"
        suButtonBarButton2.CausesValidation = False
        suButtonBarButton2.[Default] = True
        suButtonBarButton2.Enabled = False
        suButtonBarButton2.Text = "Exclui"
        suButtonBarButton3.AccessKey = "L"
        suButtonBarButton3.CausesValidation = False
        suButtonBarButton3.[Default] = True
        suButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(suButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmFuPrAposentadoria
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(517, 225)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstadoCivil)
        Me.HelpContextID = 598003
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(56, 143)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFuPrAposentadoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Código Aposentadoria"
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
