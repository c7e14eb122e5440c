<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMANADParametros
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o formulário do Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgVinculo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblAviso = New SUControls.SULabel
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVinculo
        '
        Me.trgVinculo.AutoRedraw = True
        Me.trgVinculo.Editable = True
        Me.trgVinculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.agRightCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgNumeric
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.agRightCenter
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgSBNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 7
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.agLeftCenter
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.agLeftCenter
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgSBNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 60
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.agLeftCenter
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Código para INSS"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.agLeftCenter
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgSBNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        GridLayout1.Columns.Add(SUGridColumn3)
        Me.trgVinculo.Layouts.Add(GridLayout1)
        Me.trgVinculo.LineInsertType = SUControls.SUGridLineInsertType.agLITAddRow
        Me.trgVinculo.Location = New System.Drawing.Point(3, 41)
        Me.trgVinculo.Name = "trgVinculo"
        Me.trgVinculo.RemoveEmptyRowOnExit = True
        Me.trgVinculo.Size = New System.Drawing.Size(623, 250)
        Me.trgVinculo.TabIndex = 0
        Me.trgVinculo.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'lblAviso
        '
        Me.lblAviso.BackColor = System.Drawing.SystemColors.Control
        Me.lblAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAviso.Location = New System.Drawing.Point(8, 296)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(617, 17)
        Me.lblAviso.TabIndex = 2
        Me.lblAviso.Text = "As empresas estão agrupadas. Esta funcionalidade também deve ser configurada nas d" & _
            "emais empresas."
        Me.lblAviso.Visible = False
        '
        'frmMANADParametros
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 294)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVinculo)
        Me.Controls.Add(Me.lblAviso)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 295)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMANADParametros"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vínculo da Empresa"
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgVinculo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblAviso As SUControls.SULabel
End Class
