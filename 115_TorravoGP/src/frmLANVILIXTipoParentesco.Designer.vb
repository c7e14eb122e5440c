<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLANVILIXTipoParentesco
    Inherits GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        'Essa chamada é exigida pelo Windows Form Designer.
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Me.components = New System.ComponentModel.Container
        Dim a_sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim a_sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim a_sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim trgVinculo_sgrViewLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim trgVinculo_sgrViewColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim trgVinculo_sgrViewColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim trgVinculo_sgrViewColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgVinculo = New SUControls.SUGrid
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.trgVinculo,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        a_sbbButtonBar_Button1.AccessKey = "G"
        a_sbbButtonBar_Button1.Default = true
        a_sbbButtonBar_Button1.Text = "Grava"
        a_sbbButtonBar_Button2.AccessKey = "E"
        a_sbbButtonBar_Button2.CausesValidation = false
        a_sbbButtonBar_Button2.Default = true
        a_sbbButtonBar_Button2.Text = "Exclui"
        a_sbbButtonBar_Button3.AccessKey = "L"
        a_sbbButtonBar_Button3.CausesValidation = false
        a_sbbButtonBar_Button3.Default = true
        a_sbbButtonBar_Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(a_sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(a_sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(a_sbbButtonBar_Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(630, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgVinculo
        '
        Me.trgVinculo.AutoRedraw = true
        Me.trgVinculo.Editable = true
        Me.trgVinculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculo.KeyPreview = true
        trgVinculo_sgrViewColumn1.Alignment = SUControls.SUGridAlignment.sgrAlignCenter
        trgVinculo_sgrViewColumn1.DataType = SUControls.SUGridColumnDataType.sgrDataLong
        trgVinculo_sgrViewColumn1.Header = "Código"
        trgVinculo_sgrViewColumn1.LeaveIfEmpty = true
        trgVinculo_sgrViewColumn1.LeaveIfZero = true
        trgVinculo_sgrViewColumn1.Length = 0
        trgVinculo_sgrViewColumn1.Mask = "####"
        trgVinculo_sgrViewColumn1.Required = true
        trgVinculo_sgrViewColumn1.Scrollbar = SUControls.SUGridScrollBar.sgrScrollNone
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        trgVinculo_sgrViewColumn1.VList.Add(SUGridVListItem1)
        trgVinculo_sgrViewColumn1.VList.Add(SUGridVListItem2)
        trgVinculo_sgrViewColumn1.VList.Add(SUGridVListItem3)
        trgVinculo_sgrViewColumn1.VListDefault = 1
        trgVinculo_sgrViewColumn1.VListStyle = SUControls.SUGridVListStyle.sgrVlistSimple
        trgVinculo_sgrViewColumn1.Width = 7
        trgVinculo_sgrViewColumn1.ZeroIsValid = false
        trgVinculo_sgrViewColumn2.Alignment = SUControls.SUGridAlignment.sgrAlignLeft
        trgVinculo_sgrViewColumn2.Header = "Descrição"
        trgVinculo_sgrViewColumn2.HeaderAlign = SUControls.SUGridAlignment.sgrAlignLeft
        trgVinculo_sgrViewColumn2.Length = 25
        trgVinculo_sgrViewColumn2.Scrollbar = SUControls.SUGridScrollBar.sgrScrollNone
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        trgVinculo_sgrViewColumn2.VList.Add(SUGridVListItem4)
        trgVinculo_sgrViewColumn2.VListDefault = 1
        trgVinculo_sgrViewColumn2.VListStyle = SUControls.SUGridVListStyle.sgrVlistSimple
        trgVinculo_sgrViewColumn2.Width = 44
        trgVinculo_sgrViewColumn2.ZeroIsValid = false
        trgVinculo_sgrViewColumn3.Alignment = SUControls.SUGridAlignment.sgrAlignLeft
        trgVinculo_sgrViewColumn3.Editable = true
        trgVinculo_sgrViewColumn3.Header = "Código para TC"
        trgVinculo_sgrViewColumn3.Length = 0
        trgVinculo_sgrViewColumn3.Scrollbar = SUControls.SUGridScrollBar.sgrScrollNone
        trgVinculo_sgrViewColumn3.VListStyle = SUControls.SUGridVListStyle.sgrVlistSimple
        trgVinculo_sgrViewColumn3.Width = 20
        trgVinculo_sgrViewColumn3.ZeroIsValid = false
        trgVinculo_sgrViewLayout1.Columns.Add(trgVinculo_sgrViewColumn1)
        trgVinculo_sgrViewLayout1.Columns.Add(trgVinculo_sgrViewColumn2)
        trgVinculo_sgrViewLayout1.Columns.Add(trgVinculo_sgrViewColumn3)
        Me.trgVinculo.Layouts.Add(trgVinculo_sgrViewLayout1)
        Me.trgVinculo.LineInsertType = SUControls.SUGridLineInsertType.sgrLineInsertUseLast
        Me.trgVinculo.Location = New System.Drawing.Point(2, 41)
        Me.trgVinculo.Name = "trgVinculo"
        Me.trgVinculo.RemoveEmptyRowOnExit = true
        Me.trgVinculo.Size = New System.Drawing.Size(623, 250)
        Me.trgVinculo.TabIndex = 1
        Me.trgVinculo.Tag = "3"
        '
        'frmLANVILIXTipoParentesco
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(630, 295)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVinculo)
        Me.HelpContextID = 817000
        Me.KeyPreview = true
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmLANVILIXTipoParentesco"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Parentesco"
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.trgVinculo,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgVinculo As SUControls.SUGrid
End Class
