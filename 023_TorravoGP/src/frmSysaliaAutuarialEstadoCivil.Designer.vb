<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysaliaAutuarialEstadoCivil
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'O Windows Form Designer requer o seguinte procedimento
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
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

    Public WithEvents trgEstadoCivil As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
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
        Me.trgEstadoCivil.FillStyle = 0
        Me.trgEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstadoCivil.KeyPreview = True
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.lefttop
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Integer_Renamed
        SUGridColumn10.Header = "Estado Civil"
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "###0"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.none
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 10
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.lefttop
        SUGridColumn11.Header = "Descrição"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.lefttop
        SUGridColumn11.Length = 25
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.none
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 44
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.lefttop
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Estado Civil SYSALIA Atuarial"
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.none
        SUGridVListItem26.Data = "1 - Solteiro"
        SUGridVListItem26.Text = "1 - Solteiro"
        SUGridVListItem27.Data = "2 - Casado"
        SUGridVListItem27.Text = "2 - Casado"
        SUGridVListItem28.Data = "3 - Divorciado"
        SUGridVListItem28.Text = "3 - Divorciado"
        SUGridVListItem29.Data = "4 - Viúvo"
        SUGridVListItem29.Text = "4 - Viúvo"
        SUGridVListItem30.Data = "5 - Outros"
        SUGridVListItem30.Text = "5 - Outros"
        SUGridColumn12.VList.Add(SUGridVListItem26)
        SUGridColumn12.VList.Add(SUGridVListItem27)
        SUGridColumn12.VList.Add(SUGridVListItem28)
        SUGridColumn12.VList.Add(SUGridVListItem29)
        SUGridColumn12.VList.Add(SUGridVListItem30)
        SUGridColumn12.VListStyle = 1
        SUGridColumn12.VListType = SUControls.SUGridVListType.Letter
        SUGridColumn12.Width = 28
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn10)
        SUGridLayout4.Columns.Add(SUGridColumn11)
        SUGridLayout4.Columns.Add(SUGridColumn12)
        Me.trgEstadoCivil.Layouts.Add(SUGridLayout4)
        Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.trgEstadoCivil.Location = New System.Drawing.Point(15, 44)
        Me.trgEstadoCivil.Name = "trgEstadoCivil"
        Me.trgEstadoCivil.RemoveEmptyRowOnExit = True
        Me.trgEstadoCivil.Size = New System.Drawing.Size(531, 142)
        Me.trgEstadoCivil.TabIndex = 0
        Me.trgEstadoCivil.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(567, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSysaliaAutuarialEstadoCivil
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(567, 196)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstadoCivil)
        Me.HelpContextID = 541000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(149, 184)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSysaliaAutuarialEstadoCivil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Estado Civil x Estado Civil SYSALIA Atuarial"
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
