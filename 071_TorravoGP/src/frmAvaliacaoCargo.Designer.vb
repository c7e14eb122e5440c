<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoCargo
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvaliacaoCargo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgFator = New SUControls.SUGrid
        Me.mskcdAvaliacao = New SUControls.SUMask
        Me.Label1 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgFator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFator.SuspendLayout()
        CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(793, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'trgFator
        '
        Me.trgFator.Editable = True
        Me.trgFator.ExitMode = SUControls.SUGridSelectionExitMode.Row
        Me.trgFator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFator.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFator.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFator.InactiveBackColor = System.Drawing.SystemColors.ScrollBar
        Me.trgFator.Layouts.Add(SUGridLayout1)
        Me.trgFator.LineInsertType = SUControls.SUGridLineInsertType.Ascending
        Me.trgFator.Location = New System.Drawing.Point(8, 80)
        Me.trgFator.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgFator.Name = "trgFator"
        Me.trgFator.Size = New System.Drawing.Size(778, 304)
        Me.trgFator.TabIndex = 2
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.ColumnMask
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = "cdFator"
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Cargo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 8
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.ColumnMask
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.[String]
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = "dsFator"
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 30
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 30
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.ColumnMask
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = "nrPesoFator"
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Avaliação"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = True
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "0.0000"
        SUGridColumn3.Required = False
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.[Public]
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = False
        SUGridColumn3.Width = 9
        '
        'mskcdAvaliacao
        '
        Me.mskcdAvaliacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdAvaliacao.Caption = "Avaliação:"
        Me.mskcdAvaliacao.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdAvaliacao.DescriptionLength = 50
        Me.mskcdAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAvaliacao.HelpButton = True
        Me.mskcdAvaliacao.Location = New System.Drawing.Point(8, 39)
        Me.mskcdAvaliacao.Mask = "####"
        Me.mskcdAvaliacao.Name = "mskcdAvaliacao"
        Me.mskcdAvaliacao.Size = New System.Drawing.Size(679, 20)
        Me.mskcdAvaliacao.TabIndex = 1
        Me.mskcdAvaliacao.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 14)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Fatores:"
        '
        'frmAvaliacaoCargo
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(793, 389)
        Me.HelpContextID = 426000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(139, 404)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAvaliacaoCargo"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Avaliação por Cargo"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFator)
        Me.Controls.Add(Me.mskcdAvaliacao)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgFator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFator.ResumeLayout(False)
        CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFator As SUControls.SUGrid
    Public WithEvents mskcdAvaliacao As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
End Class
