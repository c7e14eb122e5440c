Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRVerbasSiap
    Inherits Global.Torravo.GP.frmBase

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As Global.SUControls.SUGridLayout = New Global.SUControls.SUGridLayout
        Dim SuGridColumn1 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn
        Dim Button1 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton
        Dim Button2 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton
        Me.trgVerbasSiap = New Global.SUControls.SUGrid
        Me.sbbButtonBar = New Global.SUControls.SUButtonBar
        CType(Me.trgVerbasSiap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVerbasSiap
        '
        Me.trgVerbasSiap.AutoRedraw = True
        Me.trgVerbasSiap.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasSiap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasSiap.KeyPreview = True
        SuGridColumn1.Alignment = Global.SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = Global.SUControls.SUGridColumnDataType.Integer
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = Global.SUControls.SUGridAlignment.Center
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = Global.SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgVerbasSiap.Layouts.Add(SuGridLayout1)
        Me.trgVerbasSiap.LineInsertType = Global.SUControls.SUGridLineInsertType.BeforeCurrentLine
        Me.trgVerbasSiap.Location = New System.Drawing.Point(5, 43)
        Me.trgVerbasSiap.Name = "trgVerbasSiap"
        Me.trgVerbasSiap.RemoveEmptyRowOnExit = True
        Me.trgVerbasSiap.Size = New System.Drawing.Size(973, 484)
        Me.trgVerbasSiap.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "L"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(984, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmTCPRVerbasSiap
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(984, 531)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVerbasSiap)
        Me.HelpContextID = 836000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(64, 125)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCPRVerbasSiap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Verbas SIAP"
        CType(Me.trgVerbasSiap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgVerbasSiap As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
