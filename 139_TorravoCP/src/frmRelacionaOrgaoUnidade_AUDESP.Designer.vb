Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacionaOrgaoUnidade_AUDESP
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgRelacionamento = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgRelacionamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(722, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgRelacionamento
        '
        Me.trgRelacionamento.AutoRedraw = True
        Me.trgRelacionamento.Editable = True
        Me.trgRelacionamento.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRelacionamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelacionamento.Header = "Relacionamento Código TCE"
        Me.trgRelacionamento.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.INTEGER_TYPE
        SUGridColumn1.Header = "Órgão"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "######"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn1.Width = 6
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.INTEGER_TYPE
        SUGridColumn2.Header = "Unidade"
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "######"
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn2.Width = 7
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.INTEGER_TYPE
        SUGridColumn3.Header = "Departamento"
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "######"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn4.Length = 2
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn4.Width = 60
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.INTEGER_TYPE
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Cód. Entidade TCE"
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.ToolTipText = "Digite o Código do TCE"
        SUGridColumn5.ToolTipType = SUControls.SUGridToolTipType.Inform
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn5.Width = 17
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.BR
        Me.trgRelacionamento.Layouts.Add(SUGridLayout1)
        Me.trgRelacionamento.LineInsertType = SUControls.SUGridLineInsertType.Insert
        Me.trgRelacionamento.Location = New System.Drawing.Point(24, 64)
        Me.trgRelacionamento.Name = "trgRelacionamento"
        Me.trgRelacionamento.Size = New System.Drawing.Size(671, 229)
        Me.trgRelacionamento.TabIndex = 1
        Me.trgRelacionamento.UserLayout = False
        '
        'frmRelacionaOrgaoUnidade_AUDESP
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(722, 333)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgRelacionamento)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(159, 205)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelacionaOrgaoUnidade_AUDESP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relacionamento do Código da Entidade TCE"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgRelacionamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgRelacionamento As SUControls.SUGrid
End Class
