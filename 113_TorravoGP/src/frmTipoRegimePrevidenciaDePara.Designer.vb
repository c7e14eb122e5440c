<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoRegimePrevidenciaDePara
    Inherits Torravo.GP.frmBase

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
        Dim SuGridLayout1 As SuControls.SuGridLayout = New SuControls.SuGridLayout()
        Dim SuGridColumn1 As SuControls.SuGridColumn = New SuControls.SuGridColumn()
        Dim SuGridVListItem1 As SuControls.SuGridVListItem = New SuControls.SuGridVListItem()
        Dim SuGridVListItem2 As SuControls.SuGridVListItem = New SuControls.SuGridVListItem()
        Dim SuGridVListItem3 As SuControls.SuGridVListItem = New SuControls.SuGridVListItem()
        Dim SuGridColumn2 As SuControls.SuGridColumn = New SuControls.SuGridColumn()
        Dim SuGridVListItem4 As SuControls.SuGridVListItem = New SuControls.SuGridVListItem()
        Dim SuGridColumn3 As SuControls.SuGridColumn = New SuControls.SuGridColumn()
        Dim SuButtonBarButton1 As SuControls.SuButtonBarButton = New SuControls.SuButtonBarButton()
        Dim SuButtonBarButton2 As SuControls.SuButtonBarButton = New SuControls.SuButtonBarButton()
        Dim SuButtonBarButton3 As SuControls.SuButtonBarButton = New SuControls.SuButtonBarButton()
        Me.trgTpRegPrevDePara = New SuControls.SuGrid()
        Me.sbbButtonBar = New SuControls.SuButtonBar()
        CType(Me.trgTpRegPrevDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgTpRegPrevDePara
        '
        Me.trgTpRegPrevDePara.AutoRedraw = True
        Me.trgTpRegPrevDePara.Editable = True
        Me.trgTpRegPrevDePara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTpRegPrevDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTpRegPrevDePara.KeyPreview = True
        SuGridColumn1.Alignment = SuControls.SuGridAlignment.suAlignRight
        SuGridColumn1.DataType = SuControls.SuGridColumnDataType.suTypeNumber
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = SuControls.SuGridAlignment.suAlignRight
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SuControls.SuGridScrollBar.suAutomatic
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N 4"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SuControls.SuGridAlignment.suAlignLeft
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SuControls.SuGridAlignment.suAlignLeft
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SuControls.SuGridScrollBar.suAutomatic
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 31
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SuControls.SuGridAlignment.suAlignLeft
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Código Sagres"
        SuGridColumn3.HeaderAlign = SuControls.SuGridAlignment.suAlignLeft
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SuControls.SuGridScrollBar.suAutomatic
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 30
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgTpRegPrevDePara.Layouts.Add(SuGridLayout1)
        Me.trgTpRegPrevDePara.LineInsertType = SuControls.SuGridLineInsertType.suInsertAppend
        Me.trgTpRegPrevDePara.Location = New System.Drawing.Point(2, 42)
        Me.trgTpRegPrevDePara.Name = "trgTpRegPrevDePara"
        Me.trgTpRegPrevDePara.RemoveEmptyRowOnExit = True
        Me.trgTpRegPrevDePara.Size = New System.Drawing.Size(513, 232)
        Me.trgTpRegPrevDePara.TabIndex = 0
        Me.trgTpRegPrevDePara.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmTipoRegimePrevidenciaDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(517, 277)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgTpRegPrevDePara)
        Me.HelpContextID = 600000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(111, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoRegimePrevidenciaDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Regime de Previdência"
        CType(Me.trgTpRegPrevDePara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgTpRegPrevDePara As SuControls.SuGrid
    Public WithEvents sbbButtonBar As SuControls.SuButtonBar
End Class
