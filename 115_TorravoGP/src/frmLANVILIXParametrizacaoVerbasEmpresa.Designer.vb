<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIXParametrizacaoVerbasEmpresa
    Inherits frmBase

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.trgBases = New SUControls.SUGrid()
        Me.trgVerbas = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgBases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(758, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Início de Validade:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.sudtDateMonthYear
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.HelpButton = True
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(32, 48)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.sumskScrollBarsNone
        Me.mskDtCompetencia.Size = New System.Drawing.Size(179, 20)
        Me.mskDtCompetencia.TabIndex = 0
        Me.mskDtCompetencia.Version = SUControls.SUMaskButton.suBtnZoom
        '
        'trgBases
        '
        Me.trgBases.AutoRedraw = True
        Me.trgBases.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBases.Header = "Verbas da Empresa Atual"
        Me.trgBases.HorzScrollBar = SUControls.SUGridScrollBar.sugbAutomatic
        Me.trgBases.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sugAlignCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sutInteger
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sugAlignCenter
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugbAutomatic
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 7
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sutInteger
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sugAlignLeft
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "##0"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugbAutomatic
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 45
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgBases.Layouts.Add(SUGridLayout1)
        Me.trgBases.LineInsertType = SUControls.SUGridLineInsertType.sulLineInsertNone
        Me.trgBases.Location = New System.Drawing.Point(8, 80)
        Me.trgBases.Name = "trgBases"
        Me.trgBases.Size = New System.Drawing.Size(364, 157)
        Me.trgBases.TabIndex = 1
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.Header = "Verbas da Empresa Agrupadora"
        Me.trgVerbas.HorzScrollBar = SUControls.SUGridScrollBar.sugbAutomatic
        Me.trgVerbas.InsertEmptyRowOnEnter = True
        Me.trgVerbas.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.sugAlignCenter
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sutInteger
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Verba"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sugAlignCenter
        SUGridColumn3.HelpButton = True
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugbAutomatic
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 7
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.sutInteger
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sugAlignLeft
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "##0"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugbAutomatic
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 45
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.trgVerbas.Layouts.Add(SUGridLayout2)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.sulLineInsertNone
        Me.trgVerbas.Location = New System.Drawing.Point(384, 80)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.Size = New System.Drawing.Size(364, 157)
        Me.trgVerbas.TabIndex = 2
        '
        'frmLANVILIXParametrizacaoVerbasEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(758, 245)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.Controls.Add(Me.trgBases)
        Me.Controls.Add(Me.trgVerbas)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIXParametrizacaoVerbasEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Verbas entre Empresas"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgBases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents trgBases As SUControls.SUGrid
    Public WithEvents trgVerbas As SUControls.SUGrid
End Class
