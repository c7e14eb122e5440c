<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFaixaTempoEvento
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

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
        Me.components = New System.ComponentModel.Container()
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgEvento = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.Default = True
        Button2.Enabled = False
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(839, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgEvento
        '
        Me.trgEvento.AutoRedraw = True
        Me.trgEvento.ExitMode = SUControls.SUGridSelectionExitMode.gesTabFirstCell
        Me.trgEvento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEvento.InsertEmptyRowOnEnter = True
        Me.trgEvento.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.gagLeftCenter
        GridColumn1.HeaderAlign = SUControls.SUGridAlignment.gagLeftCenter
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsbNone
        GridColumn1.VListStyle = 0
        GridColumn1.Width = 30
        GridColumn1.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn1)
        Me.trgEvento.Layouts.Add(GridLayout1)
        Me.trgEvento.Location = New System.Drawing.Point(3, 45)
        Me.trgEvento.Name = "trgEvento"
        Me.trgEvento.Size = New System.Drawing.Size(830, 340)
        Me.trgEvento.TabIndex = 0
        '
        'frmFaixaTempoEvento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(839, 389)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEvento)
        Me.HelpContextID = 484000
        Me.HelpFile = Global.Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(314, 170)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFaixaTempoEvento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Evento para Grupos de Faltas e Afastamentos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgEvento As SUControls.SUGrid
End Class
