<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFonteRecursoDePara
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'Necessário para o Windows Form Designer
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Necessário para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'O Windows Form Designer necessita do procedimento a seguir
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFonteRecursoDePara))
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgFonteRecursoOriginalDE = New SUControls.SUGrid
        Me.TrgFonteOriginal_M00 = New VBLibrary.VB6Menu
        Me.TrgFonteOriginal_M01 = New VBLibrary.VB6Menu
        Me.ocxFramePrincipal = New SUControls.SUFrame
        Me.trgFonteRecursoConsignacaoPara = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFonteRecursoOriginalDE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFramePrincipal.SuspendLayout()
        CType(Me.trgFonteRecursoConsignacaoPara, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(930, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgFonteRecursoOriginalDE
        '
        Me.trgFonteRecursoOriginalDE.AllowTabs = False
        Me.trgFonteRecursoOriginalDE.AutoRedraw = True
        Me.trgFonteRecursoOriginalDE.ExitMode = SUControls.SUGridSelectionExitMode.GridSelectionExitMode_None
        Me.trgFonteRecursoOriginalDE.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFonteRecursoOriginalDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFonteRecursoOriginalDE.HasPopUpMenu = True
        Me.trgFonteRecursoOriginalDE.Header = "Fontes de Recursos Originais"
        Me.trgFonteRecursoOriginalDE.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.gsNumeric
        SuGridColumn1.Header = "X"
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Hide
        SuGridVListItem3.Data = "0"
        SuGridVListItem3.Picture = CType(resources.GetObject("SuGridVListItem3.Picture"), System.Drawing.Image)
        SuGridVListItem3.Text = ""
        SuGridVListItem4.Data = "-1"
        SuGridVListItem4.Picture = CType(resources.GetObject("SuGridVListItem4.Picture"), System.Drawing.Image)
        SuGridVListItem4.Text = ""
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VList.Add(SuGridVListItem4)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.GridVListStylePictures
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.Width = 4
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn2.Header = "Código"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Hide
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.GridVListStyleNone
        SuGridColumn2.Width = 9
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Hide
        SuGridColumn3.ToolTipType = SUControls.SUGridToolTipType.ToolTipPopup
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.GridVListStyleNone
        SuGridColumn3.Width = 35
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgFonteRecursoOriginalDE.Layouts.Add(SuGridLayout1)
        Me.trgFonteRecursoOriginalDE.Location = New System.Drawing.Point(462, 19)
        Me.trgFonteRecursoOriginalDE.Menus.Add(Me.TrgFonteOriginal_M00)
        Me.trgFonteRecursoOriginalDE.Menus.Add(Me.TrgFonteOriginal_M01)
        Me.trgFonteRecursoOriginalDE.Name = "trgFonteRecursoOriginalDE"
        Me.trgFonteRecursoOriginalDE.Size = New System.Drawing.Size(450, 463)
        Me.trgFonteRecursoOriginalDE.TabIndex = 8
        Me.trgFonteRecursoOriginalDE.UserLayout = False
        '
        'TrgFonteOriginal_M00
        '
        Me.TrgFonteOriginal_M00.Name = "TrgFonteOriginal_M00"
        Me.TrgFonteOriginal_M00.Size = New System.Drawing.Size(32, 19)
        Me.TrgFonteOriginal_M00.Text = "Marcar Todos"
        '
        'TrgFonteOriginal_M01
        '
        Me.TrgFonteOriginal_M01.Name = "TrgFonteOriginal_M01"
        Me.TrgFonteOriginal_M01.Size = New System.Drawing.Size(32, 19)
        Me.TrgFonteOriginal_M01.Text = "Desmarcar Todos"
        '
        'ocxFramePrincipal
        '
        Me.ocxFramePrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFramePrincipal.Controls.Add(Me.trgFonteRecursoConsignacaoPara)
        Me.ocxFramePrincipal.Controls.Add(Me.trgFonteRecursoOriginalDE)
        Me.ocxFramePrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFramePrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFramePrincipal.Location = New System.Drawing.Point(4, 44)
        Me.ocxFramePrincipal.Name = "ocxFramePrincipal"
        Me.ocxFramePrincipal.Size = New System.Drawing.Size(920, 490)
        Me.ocxFramePrincipal.TabIndex = 1
        Me.ocxFramePrincipal.TabStop = False
        Me.ocxFramePrincipal.Text = "Relacionamento das Fontes de Recursos das Consignações"
        '
        'trgFonteRecursoConsignacaoPara
        '
        Me.trgFonteRecursoConsignacaoPara.AllowTabs = False
        Me.trgFonteRecursoConsignacaoPara.AutoRedraw = True
        Me.trgFonteRecursoConsignacaoPara.ExitMode = SUControls.SUGridSelectionExitMode.GridSelectionExitMode_None
        Me.trgFonteRecursoConsignacaoPara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFonteRecursoConsignacaoPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFonteRecursoConsignacaoPara.HasPopUpMenu = True
        Me.trgFonteRecursoConsignacaoPara.Header = "Fontes de Recursos das Consignações"
        Me.trgFonteRecursoConsignacaoPara.KeyPreview = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn4.Header = "Código"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Hide
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.GridVListStyleNone
        SuGridColumn4.Width = 9
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.GridAlignmentLeft
        SuGridColumn5.Mask = "&&&&&"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Hide
        SuGridColumn5.ToolTipType = SUControls.SUGridToolTipType.ToolTipPopup
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.GridVListStyleNone
        SuGridColumn5.Width = 35
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        Me.trgFonteRecursoConsignacaoPara.Layouts.Add(SuGridLayout2)
        Me.trgFonteRecursoConsignacaoPara.Location = New System.Drawing.Point(6, 19)
        Me.trgFonteRecursoConsignacaoPara.Name = "trgFonteRecursoConsignacaoPara"
        Me.trgFonteRecursoConsignacaoPara.Size = New System.Drawing.Size(450, 463)
        Me.trgFonteRecursoConsignacaoPara.TabIndex = 9
        Me.trgFonteRecursoConsignacaoPara.UserLayout = False
        '
        'frmFonteRecursoDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(930, 537)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFramePrincipal)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(260, 113)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFonteRecursoDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fontes de Recursos das Consignações"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFonteRecursoOriginalDE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFramePrincipal.ResumeLayout(False)
        CType(Me.trgFonteRecursoConsignacaoPara, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFonteRecursoOriginalDE As SUControls.SUGrid
    Public WithEvents ocxFramePrincipal As SUControls.SUFrame
    Public WithEvents trgFonteRecursoConsignacaoPara As SUControls.SUGrid
    Friend WithEvents TrgFonteOriginal_M00 As VBLibrary.VB6Menu
    Friend WithEvents TrgFonteOriginal_M01 As VBLibrary.VB6Menu
End Class
