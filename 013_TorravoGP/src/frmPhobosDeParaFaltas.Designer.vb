Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhobosDeParaFaltas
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgPhobos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgPhobos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgPhobos
        '
        Me.trgPhobos.AutoRedraw = True
        Me.trgPhobos.Editable = True
        Me.trgPhobos.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPhobos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPhobos.HelpContextID = 250010
        Me.trgPhobos.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn1.Header = "Código"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbrNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 7
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbrNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 60
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Código para Phobos"
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbrNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 18
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgPhobos.Layouts.Add(SUGridLayout1)
        Me.trgPhobos.LineInsertType = SUControls.SUGridLineInsertType.Manual
        Me.trgPhobos.Location = New System.Drawing.Point(2, 42)
        Me.trgPhobos.Name = "trgPhobos"
        Me.trgPhobos.RemoveEmptyRowOnExit = True
        Me.trgPhobos.Size = New System.Drawing.Size(623, 250)
        Me.trgPhobos.TabIndex = 0
        Me.trgPhobos.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        'frmPhobosDeParaFaltas
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 303)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgPhobos)
        Me.HelpContextID = 314000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(145, 193)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPhobosDeParaFaltas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo Faltas - Tipo Faltas"
        CType(Me.trgPhobos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents trgPhobos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
