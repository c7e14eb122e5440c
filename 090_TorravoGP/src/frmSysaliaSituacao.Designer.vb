<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSysaliaSituacao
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
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn07 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn08 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn09 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEstadoCivil = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEstadoCivil
        '
        Me.trgEstadoCivil.AutoRedraw = True
        Me.trgEstadoCivil.Editable = True
        Me.trgEstadoCivil.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstadoCivil.KeyPreview = True
        SUGridColumn07.Alignment = SUControls.SUGridAlignment.RightJustify
        SUGridColumn07.DataType = SUControls.SUGridColumnDataType.Int
        SUGridColumn07.Header = "Tp. Demissão"
        SUGridColumn07.LeaveIfEmpty = True
        SUGridColumn07.LeaveIfZero = True
        SUGridColumn07.Length = 4
        SUGridColumn07.Mask = "####"
        SUGridColumn07.Required = True
        SUGridColumn07.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn07.VListStyle = SUControls.SUGridVListStyle.VlistNormal
        SUGridColumn07.Width = 11
        SUGridColumn07.ZeroIsValid = False
        SUGridColumn08.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn08.Header = "Descrição"
        SUGridColumn08.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn08.Length = 25
        SUGridColumn08.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn08.VListStyle = SUControls.SUGridVListStyle.VlistNormal
        SUGridColumn08.Width = 44
        SUGridColumn08.ZeroIsValid = False
        SUGridColumn09.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn09.Editable = True
        SUGridColumn09.Header = "Situação SYSALIA"
        SUGridColumn09.Length = 0
        SUGridColumn09.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "Inativo"
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "Exonerado"
        SUGridVListItem2.Text = ""
        SUGridVListItem3.Data = "Falecido"
        SUGridVListItem3.Text = ""
        SUGridColumn09.VList.Add(SUGridVListItem1)
        SUGridColumn09.VList.Add(SUGridVListItem2)
        SUGridColumn09.VList.Add(SUGridVListItem3)
        SUGridColumn09.VListStyle = SUControls.SUGridVListStyle.VlistCombo
        SUGridColumn09.VListType = SUControls.SUGridVListType.VlistPadrão
        SUGridColumn09.Width = 20
        SUGridColumn09.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn07)
        SUGridLayout3.Columns.Add(SUGridColumn08)
        SUGridLayout3.Columns.Add(SUGridColumn09)
        Me.trgEstadoCivil.Layouts.Add(SUGridLayout3)
        Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.Empty
        Me.trgEstadoCivil.Location = New System.Drawing.Point(15, 42)
        Me.trgEstadoCivil.Name = "trgEstadoCivil"
        Me.trgEstadoCivil.RemoveEmptyRowOnExit = True
        Me.trgEstadoCivil.Size = New System.Drawing.Size(491, 142)
        Me.trgEstadoCivil.TabIndex = 0
        Me.trgEstadoCivil.Tag = "3"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSysaliaSituacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(517, 196)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstadoCivil)
        Me.HelpContextID = 209000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(163, 196)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSysaliaSituacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação SYSALIA"
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgEstadoCivil As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
