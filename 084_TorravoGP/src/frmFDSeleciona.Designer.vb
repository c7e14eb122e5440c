<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFDSeleciona
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrFDSeleciona)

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFDSeleciona))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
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
        Me.trgGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrid.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrid.Layouts.Add(SuGridLayout1)
        Me.trgGrid.LineInsertType = SUControls.SUGridLineInsertType.sbgNone
        Me.trgGrid.Location = New System.Drawing.Point(0, 36)
        Me.trgGrid.MarqueeStyle = SUControls.SUGridMarqueeStyle.sbgDottedCellBorder
        Me.trgGrid.Name = "trgGrid"
        Me.trgGrid.RemoveEmptyRowOnExit = True
        Me.trgGrid.Size = New System.Drawing.Size(841, 232)
        Me.trgGrid.TabIndex = 1
        Me.trgGrid.UserLayout = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        '
        'trgGrid_SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.sbgLeft
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.sbgEntry
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.sbgVarChar
        SuGridColumn1.Editable = True
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.sbgRegular
        SuGridColumn1.Header = "Descrição"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sbgLeft
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.sbgRegular
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = False
        SuGridColumn1.Length = 100
        SuGridColumn1.Mask = ""
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = SUControls.SUGridVListType.sbgExtended
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 100
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(841, 39)
        Me.sbbButtonBar.TabIndex = 0
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Limpa"
        SuButtonBarButton2.Visible = True
        '
        'frmFDSeleciona
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(841, 268)
        Me.HelpContextID = 971000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 162)
        Me.MaxButton = False
        Me.Name = "frmFDSeleciona"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Filtro"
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
