<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoMatriculasCpf
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoMatriculasCpf))
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton20 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton21 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgmatriculaCpf = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgmatriculaCpf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgmatriculaCpf.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgmatriculaCpf
        '
        Me.trgmatriculaCpf.Editable = True
        Me.trgmatriculaCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgmatriculaCpf.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgmatriculaCpf.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgmatriculaCpf.Layouts.Add(SuGridLayout4)
        Me.trgmatriculaCpf.LineInsertType = SUControls.SUGridLineInsertType.Down
        Me.trgmatriculaCpf.Location = New System.Drawing.Point(11, 41)
        Me.trgmatriculaCpf.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgmatriculaCpf.Name = "trgmatriculaCpf"
        Me.trgmatriculaCpf.RemoveEmptyRowOnExit = True
        Me.trgmatriculaCpf.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgmatriculaCpf.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgmatriculaCpf.Size = New System.Drawing.Size(701, 232)
        Me.trgmatriculaCpf.TabIndex = 0
        SuGridLayout4.Columns.Add(SuGridColumn16)
        SuGridLayout4.Columns.Add(SuGridColumn17)
        SuGridLayout4.Columns.Add(SuGridColumn18)
        SuGridLayout4.Columns.Add(SuGridColumn19)
        '
        'SuGridColumn16
        '
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn16.ColumnType = SUControls.SUGridColumnType.String
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn16.Editable = True
        SuGridColumn16.FetchAttributes = False
        SuGridColumn16.Field = ""
        SuGridColumn16.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn16.Header = "CPF"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn16.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn16.HelpButton = False
        SuGridColumn16.HelpContextID = 0
        SuGridColumn16.LeaveIfEmpty = True
        SuGridColumn16.LeaveIfZero = False
        SuGridColumn16.Length = 14
        SuGridColumn16.Mask = ""
        SuGridColumn16.Required = False
        SuGridColumn16.VListType = SUControls.SUGridVListType.None
        SuGridColumn16.Visible = True
        SuGridColumn16.Width = 17
        '
        'SuGridColumn17
        '
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn17.ColumnType = SUControls.SUGridColumnType.String
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn17.Editable = False
        SuGridColumn17.FetchAttributes = False
        SuGridColumn17.Field = ""
        SuGridColumn17.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn17.Header = "Cód. Pessoa"
        SuGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn17.HelpButton = False
        SuGridColumn17.HelpContextID = 0
        SuGridColumn17.LeaveIfEmpty = False
        SuGridColumn17.LeaveIfZero = False
        SuGridColumn17.Length = 8
        SuGridColumn17.Mask = "########"
        SuGridColumn17.Required = True
        SuGridColumn17.VListType = SUControls.SUGridVListType.None
        SuGridColumn17.Visible = True
        SuGridColumn17.Width = 18
        '
        'SuGridColumn18
        '
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn18.ColumnType = SUControls.SUGridColumnType.String
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn18.Editable = False
        SuGridColumn18.FetchAttributes = False
        SuGridColumn18.Field = ""
        SuGridColumn18.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn18.Header = "Nome"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn18.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn18.HelpButton = False
        SuGridColumn18.HelpContextID = 0
        SuGridColumn18.LeaveIfEmpty = False
        SuGridColumn18.LeaveIfZero = False
        SuGridColumn18.Length = 50
        SuGridColumn18.Mask = ""
        SuGridColumn18.Required = False
        SuGridColumn18.VListType = SUControls.SUGridVListType.None
        SuGridColumn18.Visible = True
        SuGridColumn18.Width = 60
        '
        'SuGridColumn19
        '
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn19.ColumnType = SUControls.SUGridColumnType.String
        SuGridColumn19.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn19.Editable = True
        SuGridColumn19.FetchAttributes = False
        SuGridColumn19.Field = ""
        SuGridColumn19.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn19.Header = "CPFSemMatricula"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn19.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn19.HelpButton = False
        SuGridColumn19.HelpContextID = 0
        SuGridColumn19.LeaveIfEmpty = False
        SuGridColumn19.LeaveIfZero = False
        SuGridColumn19.Length = 14
        SuGridColumn19.Mask = "000000000-00"
        SuGridColumn19.Required = False
        SuGridColumn19.VListType = SUControls.SUGridVListType.None
        SuGridColumn19.Visible = False
        SuGridColumn19.Width = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton20)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton21)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(723, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SuButtonBarButton20
        '
        SuButtonBarButton20.AccessKey = "I"
        SuButtonBarButton20.CausesValidation = True
        SuButtonBarButton20.Default = True
        SuButtonBarButton20.Enabled = True
        SuButtonBarButton20.Name = "sbbButtonBar_B01"
        SuButtonBarButton20.SeparatorAfter = False
        SuButtonBarButton20.Tag = ""
        SuButtonBarButton20.Text = "Imprime"
        SuButtonBarButton20.Visible = True
        '
        'SuButtonBarButton21
        '
        SuButtonBarButton21.AccessKey = "L"
        SuButtonBarButton21.CausesValidation = False
        SuButtonBarButton21.Default = True
        SuButtonBarButton21.Enabled = True
        SuButtonBarButton21.Name = "sbbButtonBar_B02"
        SuButtonBarButton21.SeparatorAfter = False
        SuButtonBarButton21.Tag = ""
        SuButtonBarButton21.Text = "Limpa"
        SuButtonBarButton21.Visible = True
        '
        'frmRelacaoMatriculasCpf
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(723, 277)
        Me.HelpContextID = 451000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(20, 126)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelacaoMatriculasCpf"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relação de Matrículas por CPF"
        Me.Controls.Add(Me.trgmatriculaCpf)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgmatriculaCpf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgmatriculaCpf.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgmatriculaCpf As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
