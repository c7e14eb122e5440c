<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContratoDup
    Inherits Torravo.GP.frmBase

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridcolumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugridcolumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdGerar = New SUControls.SUCommandButton()
        Me.gridEventos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdBuscar = New SUControls.SUCommandButton()
        CType(Me.gridEventos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdGerar
        '
        Me.cmdGerar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGerar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGerar.Location = New System.Drawing.Point(106, 40)
        Me.cmdGerar.Name = "cmdGerar"
        Me.cmdGerar.Size = New System.Drawing.Size(58, 22)
        Me.cmdGerar.TabIndex = 9
        Me.cmdGerar.Text = "Gerar"
        Me.cmdGerar.UseVisualStyleBackColor = False
        '
        'gridEventos
        '
        Me.gridEventos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gridEventos.AutoRedraw = True
        Me.gridEventos.ExitMode = SUControls.SUGridSelectionExitMode.VariantSelectionOrCancel
        Me.gridEventos.ExtendLastColumn = False
        Me.gridEventos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.gridEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridEventos.KeyPreview = True
        SUGridColumn6.FetchAttributes = True
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.BoldUnderline
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 5
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn7.FetchAttributes = True
        SUGridColumn7.Header = "Pessoa"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn7.Length = 10
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "n"
        SUGridVListItem1.Text = " Não"
        SUGridVListItem2.Data = "s"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn7.VList.Add(SUGridVListItem1)
        SUGridColumn7.VList.Add(SUGridVListItem2)
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 8
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.FetchAttributes = True
        SUGridColumn3.Header = "Nome Pessoa"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 64
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.Truncated
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 64
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn4.FetchAttributes = True
        SUGridColumn4.Header = "Matricula"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn4.Length = 12
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 12
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.FetchAttributes = True
        SUGridColumn1.Header = "Contrato"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        sugridcolumn2.DataType = SUControls.SUGridColumnDataType.sugcString
        sugridcolumn2.FetchAttributes = True
        sugridcolumn2.Header = "Ficha Mês 02"
        sugridcolumn2.Length = 12
        sugridcolumn2.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn2.ToolTipType = SUControls.SUGridToolTipType.Truncated
        sugridcolumn2.VListStyle = 0
        sugridcolumn2.Width = 12
        sugridcolumn2.ZeroIsValid = False
        sugridcolumn5.FetchAttributes = True
        sugridcolumn5.Header = "Ficha Mês 03"
        sugridcolumn5.Length = 12
        sugridcolumn5.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn5.ToolTipType = SUControls.SUGridToolTipType.Truncated
        sugridcolumn5.VListStyle = 0
        sugridcolumn5.Width = 12
        sugridcolumn5.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn6)
        GridLayout1.Columns.Add(SUGridColumn7)
        GridLayout1.Columns.Add(SUGridColumn3)
        GridLayout1.Columns.Add(SUGridColumn4)
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(sugridcolumn2)
        GridLayout1.Columns.Add(sugridcolumn5)
        Me.gridEventos.Layouts.Add(GridLayout1)
        Me.gridEventos.LineInsertType = SUControls.SUGridLineInsertType.AddLines
        Me.gridEventos.Location = New System.Drawing.Point(12, 68)
        Me.gridEventos.Name = "gridEventos"
        Me.gridEventos.RemoveEmptyRowOnExit = True
        Me.gridEventos.Size = New System.Drawing.Size(1146, 286)
        Me.gridEventos.TabIndex = 9
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.Picture = My.Resources.Resources.cancelar
        SUButtonBarButton1.Tag = "Atualizar"
        SUButtonBarButton1.Text = "Atualizar"
        SUButtonBarButton1.Visible = False
        SUButtonBarButton2.SeparatorAfter = True
        SUButtonBarButton2.Tag = "Limpar"
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1170, 34)
        Me.sbbButtonBar.TabIndex = 10
        '
        'cmdBuscar
        '
        Me.cmdBuscar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscar.Location = New System.Drawing.Point(12, 40)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(58, 22)
        Me.cmdBuscar.TabIndex = 8
        Me.cmdBuscar.Text = "Buscar"
        Me.cmdBuscar.UseVisualStyleBackColor = False
        '
        'frmContratoDup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1170, 358)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.gridEventos)
        Me.Controls.Add(Me.cmdGerar)
        Me.Name = "frmContratoDup"
        Me.Text = "Desligamento de Contrato Duplicado"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.gridEventos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdGerar As SUControls.SUCommandButton
    Public WithEvents gridEventos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdBuscar As SUControls.SUCommandButton
End Class
