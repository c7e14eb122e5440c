Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRTipoDeFolhaSIAP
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
        Dim Button1 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton
        Dim Button2 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton
        Dim Button3 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton
        Dim Button4 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton
        Dim SuGridLayout1 As Global.SUControls.SUGridLayout = New Global.SUControls.SUGridLayout
        Dim SuGridColumn1 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn
        Me.sbbButtonBar = New Global.SUControls.SUButtonBar
        Me.trgTipoFolha = New Global.SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgTipoFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Enabled = False
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Button4.AccessKey = "I"
        Button4.CausesValidation = False
        Button4.Default = True
        Button4.Enabled = False
        Button4.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.Buttons.Add(Button4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(456, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgTipoFolha
        '
        Me.trgTipoFolha.AutoRedraw = True
        Me.trgTipoFolha.BackColor = System.Drawing.Color.White
        Me.trgTipoFolha.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTipoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipoFolha.KeyPreview = True
        SuGridColumn1.DataType = Global.SUControls.SUGridColumnDataType.Integer
        SuGridColumn1.Editable = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = Global.SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgTipoFolha.Layouts.Add(SuGridLayout1)
        Me.trgTipoFolha.LineInsertType = Global.SUControls.SUGridLineInsertType.BeforeCurrentLine
        Me.trgTipoFolha.Location = New System.Drawing.Point(10, 49)
        Me.trgTipoFolha.MarqueeStyle = Global.SUControls.SUGridMarqueeStyle.HighlightCell
        Me.trgTipoFolha.Name = "trgTipoFolha"
        Me.trgTipoFolha.Size = New System.Drawing.Size(439, 88)
        Me.trgTipoFolha.TabIndex = 0
        Me.trgTipoFolha.Tag = "0"
        '
        'frmTCPRTipoDeFolhaSIAP
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(456, 148)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgTipoFolha)
        Me.HelpContextID = 922000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(402, 331)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCPRTipoDeFolhaSIAP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Folha"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgTipoFolha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgTipoFolha As SUControls.SUGrid
End Class
