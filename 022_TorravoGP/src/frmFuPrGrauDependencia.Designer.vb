<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuPrGrauDependencia
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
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
    Public WithEvents trgEstadoCivil As SUControls.SUGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim vsButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim vsButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim vsButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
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
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.suRight
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.suTypeLong
        SuGridColumn1.Header = "Código"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suLeft
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suLeft
        SuGridColumn2.Length = 25
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 44
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.suLeft
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Código Fundo"
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SuGridVListItem1.Data = "01 - Filho(a)"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "02 - Conjuge"
        SuGridVListItem2.Text = ""
        SuGridVListItem3.Data = "03 - Pai/Mãe"
        SuGridVListItem3.Text = ""
        SuGridVListItem4.Data = "04 - Avô/Avó"
        SuGridVListItem4.Text = ""
        SuGridVListItem5.Data = "05 - Bisavô/Bisavó"
        SuGridVListItem5.Text = ""
        SuGridVListItem6.Data = "06 - Sobrinho(a)"
        SuGridVListItem6.Text = ""
        SuGridVListItem7.Data = "07 - Tio(a)"
        SuGridVListItem7.Text = ""
        SuGridVListItem8.Data = "08 - Neto(a)"
        SuGridVListItem8.Text = ""
        SuGridVListItem9.Data = "09 - Sogro(a)"
        SuGridVListItem9.Text = ""
        SuGridVListItem10.Data = "10 - Genro/Nora"
        SuGridVListItem10.Text = ""
        SuGridVListItem11.Data = "11 - Enteado(a)"
        SuGridVListItem11.Text = ""
        SuGridVListItem12.Data = "12 - Irmão/Irmã"
        SuGridVListItem12.Text = ""
        SuGridVListItem13.Data = "13 - Pensão Judicial"
        SuGridVListItem13.Text = ""
        SuGridVListItem14.Data = "14 - Filho(a) Adotivo(a)"
        SuGridVListItem14.Text = ""
        SuGridVListItem15.Data = "90 - Outros"
        SuGridVListItem15.Text = ""
        SuGridColumn3.VList.Add(SuGridVListItem1)
        SuGridColumn3.VList.Add(SuGridVListItem2)
        SuGridColumn3.VList.Add(SuGridVListItem3)
        SuGridColumn3.VList.Add(SuGridVListItem4)
        SuGridColumn3.VList.Add(SuGridVListItem5)
        SuGridColumn3.VList.Add(SuGridVListItem6)
        SuGridColumn3.VList.Add(SuGridVListItem7)
        SuGridColumn3.VList.Add(SuGridVListItem8)
        SuGridColumn3.VList.Add(SuGridVListItem9)
        SuGridColumn3.VList.Add(SuGridVListItem10)
        SuGridColumn3.VList.Add(SuGridVListItem11)
        SuGridColumn3.VList.Add(SuGridVListItem12)
        SuGridColumn3.VList.Add(SuGridVListItem13)
        SuGridColumn3.VList.Add(SuGridVListItem14)
        SuGridColumn3.VList.Add(SuGridVListItem15)
        SuGridColumn3.VListStyle = 1
        SuGridColumn3.VListType = SUControls.SUGridVListType.suVListFixed
        SuGridColumn3.Width = 20
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgEstadoCivil.Layouts.Add(SuGridLayout1)
        Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertNone
        Me.trgEstadoCivil.Location = New System.Drawing.Point(8, 44)
        Me.trgEstadoCivil.Name = "trgEstadoCivil"
        Me.trgEstadoCivil.RemoveEmptyRowOnExit = True
        Me.trgEstadoCivil.Size = New System.Drawing.Size(609, 160)
        Me.trgEstadoCivil.TabIndex = 0
        Me.trgEstadoCivil.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        vsButton1.AccessKey = "G"
        vsButton1.Default = True
        vsButton1.Enabled = False
        vsButton1.Text = "Grava"
        vsButton2.AccessKey = "E"
        vsButton2.CausesValidation = False
        vsButton2.Default = True
        vsButton2.Enabled = False
        vsButton2.Text = "Exclui"
        vsButton3.AccessKey = "L"
        vsButton3.CausesValidation = False
        vsButton3.Default = True
        vsButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(vsButton1)
        Me.sbbButtonBar.Buttons.Add(vsButton2)
        Me.sbbButtonBar.Buttons.Add(vsButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmFuPrGrauDependencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 227)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstadoCivil)
        Me.HelpContextID = 599002
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(148, 118)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFuPrGrauDependencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grau Dependência"
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
