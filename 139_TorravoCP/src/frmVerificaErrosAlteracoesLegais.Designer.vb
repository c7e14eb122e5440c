<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerificaErrosAlteracoesLegais
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgEstimativa As SUControls.SUGrid
    Public WithEvents TrueGrid2 As SUControls.SUGrid
    'NOTE: The following procedure is required by the VB.NET Windows Form Designer
    'It can be modified using the VB.NET Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim tgL As SUControls.SUGridLayout
        Dim tgC1 As SUControls.SUGridColumn
        Dim tgC2 As SUControls.SUGridColumn
        Dim tgC3 As SUControls.SUGridColumn
        Dim tgC4 As SUControls.SUGridColumn
        Dim tgL1 As SUControls.SUGridLayout
        Dim tgC5 As SUControls.SUGridColumn
        Dim tgC6 As SUControls.SUGridColumn
        Dim btnButon1 As SUControls.SUButtonBarButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgEstimativa = New SUControls.SUGrid
        Me.TrueGrid2 = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgEstimativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrueGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnButon1 = New SUControls.SUButtonBarButton
        btnButon1.AccessKey = "L"
        btnButon1.CausesValidation = False
        btnButon1.[Default] = True
        btnButon1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnButon1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(899, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgEstimativa
        '
        Me.trgEstimativa.AutoRedraw = True
        Me.trgEstimativa.ExitMode = SUControls.SUGridSelectionExitMode.EnterToExit
        Me.trgEstimativa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEstimativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstimativa.Header = "Estivas das Receitas Orçamentárias"
        Me.trgEstimativa.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        Me.trgEstimativa.KeyPreview = True
        tgC1 = New SUControls.SUGridColumn
        tgC1.Alignment = SUControls.SUGridAlignment.grdCenter
        tgC1.DataType = SUControls.SUGridColumnDataType.grdInteger
        tgC1.Editable = True
        tgC1.Header = "UG"
        tgC1.HeaderAlign = SUControls.SUGridAlignment.grdCenter
        tgC1.Length = 0
        tgC1.Mask = "0000"
        tgC1.Scrollbar = SUControls.SUGridScrollBar.grdNone
        tgC1.ToolTipType = SUControls.SUGridToolTipType.grdToolTipFull
        tgC1.VListStyle = 0
        tgC1.Width = 10
        tgC1.ZeroIsValid = False
        tgC2 = New SUControls.SUGridColumn
        tgC2.Alignment = SUControls.SUGridAlignment.grdLeft
        tgC2.Editable = True
        tgC2.Header = "Natureza de Receita"
        tgC2.HeaderAlign = SUControls.SUGridAlignment.grdLeft
        tgC2.Length = 0
        tgC2.Scrollbar = SUControls.SUGridScrollBar.grdNone
        tgC2.ToolTipType = SUControls.SUGridToolTipType.grdToolTipFull
        tgC2.VListStyle = 0
        tgC2.Width = 25
        tgC2.ZeroIsValid = False
        tgC3 = New SUControls.SUGridColumn
        tgC3.Alignment = SUControls.SUGridAlignment.grdCenter
        tgC3.DataType = SUControls.SUGridColumnDataType.grdInteger
        tgC3.Editable = True
        tgC3.Header = "FR"
        tgC3.HeaderAlign = SUControls.SUGridAlignment.grdCenter
        tgC3.Length = 0
        tgC3.Mask = "####"
        tgC3.Scrollbar = SUControls.SUGridScrollBar.grdNone
        tgC3.ToolTipType = SUControls.SUGridToolTipType.grdToolTipFull
        tgC3.VListStyle = 0
        tgC3.Width = 10
        tgC3.ZeroIsValid = False
        tgC4 = New SUControls.SUGridColumn
        tgC4.Alignment = SUControls.SUGridAlignment.grdLeft
        tgC4.DataType = SUControls.SUGridColumnDataType.grdInteger
        tgC4.Editable = True
        tgC4.Header = "Descrição da não conformidade"
        tgC4.HeaderAlign = SUControls.SUGridAlignment.grdLeft
        tgC4.Length = 0
        tgC4.Mask = "#,###,###,###,##0.00"
        tgC4.Scrollbar = SUControls.SUGridScrollBar.grdNone
        tgC4.VListStyle = 0
        tgC4.Width = 999
        tgC4.ZeroIsValid = False
        tgL = New SUControls.SUGridLayout
        tgL.Columns.Add(tgC1)
        tgL.Columns.Add(tgC2)
        tgL.Columns.Add(tgC3)
        tgL.Columns.Add(tgC4)
        Me.trgEstimativa.Layouts.Add(tgL)
        Me.trgEstimativa.Location = New System.Drawing.Point(9, 40)
        Me.trgEstimativa.Name = "trgEstimativa"
        Me.trgEstimativa.Size = New System.Drawing.Size(881, 247)
        Me.trgEstimativa.TabIndex = 1
        Me.trgEstimativa.UserLayout = False
        '
        'TrueGrid2
        '
        Me.TrueGrid2.AutoRedraw = True
        Me.TrueGrid2.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrueGrid2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrueGrid2.Header = "Metas das Ações do Programa de Governo"
        Me.TrueGrid2.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        Me.TrueGrid2.KeyPreview = True
        tgC5 = New SUControls.SUGridColumn
        tgC5.Editable = True
        tgC5.Mask = "&&&&&"
        tgC5.Scrollbar = SUControls.SUGridScrollBar.grdNone
        tgC5.VListStyle = 0
        tgC5.ZeroIsValid = False
        tgC6 = New SUControls.SUGridColumn
        tgC6.Editable = True
        tgC6.Mask = "&&&&&"
        tgC6.Scrollbar = SUControls.SUGridScrollBar.grdNone
        tgC6.VListStyle = 0
        tgC6.ZeroIsValid = False
        tgL1 = New SUControls.SUGridLayout
        tgL1.Columns.Add(tgC5)
        tgL1.Columns.Add(tgC6)
        Me.TrueGrid2.Layouts.Add(tgL1)
        Me.TrueGrid2.Location = New System.Drawing.Point(11, 329)
        Me.TrueGrid2.Name = "TrueGrid2"
        Me.TrueGrid2.Size = New System.Drawing.Size(867, 247)
        Me.TrueGrid2.TabIndex = 2
        Me.TrueGrid2.UserLayout = False
        '
        'frmVerificaErrosAlteracoesLegais
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(899, 591)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstimativa)
        Me.Controls.Add(Me.TrueGrid2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(139, 58)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerificaErrosAlteracoesLegais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Inconsistências das Alterações Legais"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgEstimativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrueGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
