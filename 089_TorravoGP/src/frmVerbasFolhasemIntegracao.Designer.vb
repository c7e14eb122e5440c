Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbasFolhasemIntegracao
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskMesAnoExercicio As SUControls.SUMask
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVerbasFolhasemIntegracao))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgVerbas = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskMesAnoExercicio = New SUControls.SUMask
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskMesAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVerbas
        '
        Me.trgVerbas.BackColor = System.Drawing.Color.White
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgVerbas.Layouts.Add(SUGridLayout1)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.LineInsertNotAllowed
        Me.trgVerbas.Location = New System.Drawing.Point(6, 70)
        Me.trgVerbas.MarqueeStyle = SUControls.SUGridMarqueeStyle.SolidCellBorder
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(518, 358)
        Me.trgVerbas.TabIndex = 1
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.TextAlignRight
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.TextColumn
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.TypeNumeric
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.FontStyleRegular
        SUGridColumn1.Header = "Código da Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.TextAlignRight
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.FontStyleRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.VListNone
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.TextAlignLeft
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.TextColumn
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.TypeText
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.FontStyleRegular
        SUGridColumn2.Header = "Descrição da Verba"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.TextAlignLeft
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.FontStyleRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.VListNone
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 30
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.TextAlignLeft
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.TextColumn
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.TypeText
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.FontStyleRegular
        SUGridColumn3.Header = "Categoria da Verba"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.TextAlignLeft
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.FontStyleRegular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.VListNone
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 18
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(529, 39)
        Me.sbbButtonBar.TabIndex = 2
        SUButtonBarButton1.AccessKey = "X"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Executa"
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
        'mskMesAnoExercicio
        '
        Me.mskMesAnoExercicio.Alignment = SUControls.SUMaskAlignment.TextAlignRight
        Me.mskMesAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.mskMesAnoExercicio.ConsiderNullAsZero = False
        Me.mskMesAnoExercicio.DataType = SUControls.SUMaskDataType.TypeDate
        Me.mskMesAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesAnoExercicio.HelpButton = True
        Me.mskMesAnoExercicio.Location = New System.Drawing.Point(8, 46)
        Me.mskMesAnoExercicio.Mask = "MM/YYYY"
        Me.mskMesAnoExercicio.Name = "mskMesAnoExercicio"
        Me.mskMesAnoExercicio.Size = New System.Drawing.Size(209, 19)
        Me.mskMesAnoExercicio.TabIndex = 0
        Me.mskMesAnoExercicio.Text = ""
        Me.mskMesAnoExercicio.Version = SUControls.SUMaskButton.NewVersion
        '
        'frmVerbasFolhasemIntegracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(529, 433)
        Me.HelpContextID = 374000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(112, 213)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmVerbasFolhasemIntegracao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Verbas da Folha sem Integração"
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskMesAnoExercicio)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskMesAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
