Imports System.ComponentModel
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExamesCompl
    Inherits frmBase

    'Requerido pelo Windows Form Designer
    Private components As IContainer

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExamesCompl))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgExamesComplementares = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgExamesComplementares, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgExamesComplementares.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        SUButtonBarButton1.AccessKey = "O"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "OK"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Cancela"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.PositioningBar = False
        Me.sbbButtonBar.Size = New System.Drawing.Size(222, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgExamesComplementares
        '
        Me.trgExamesComplementares.Editable = True
        Me.trgExamesComplementares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgExamesComplementares.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgExamesComplementares.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgExamesComplementares.Layouts.Add(SUGridLayout1)
        Me.trgExamesComplementares.LineInsertType = SUControls.SUGridLineInsertType.NotAllowed
        Me.trgExamesComplementares.Location = New System.Drawing.Point(8, 44)
        Me.trgExamesComplementares.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgExamesComplementares.Name = "trgExamesComplementares"
        Me.trgExamesComplementares.Size = New System.Drawing.Size(207, 106)
        Me.trgExamesComplementares.TabIndex = 0
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.RegularColumn
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.supDateTime
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Data do Exame"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 10
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.NoList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 14
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.AlignRight
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.RegularColumn
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.supNumeric
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Procedimento"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignRight
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "########"
        SUGridColumn2.Required = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.NoList
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 15
        '
        'frmExamesCompl
        '
        Me.BackColor = Color.White
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(222, 160)
        Me.ControlBox = False
        Me.HelpContextID = 195000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(177, 143)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmExamesCompl"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Exames Complementares"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgExamesComplementares)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgExamesComplementares, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgExamesComplementares.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents trgExamesComplementares As SUGrid
End Class
