<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCESigCargos
    Inherits Global.Torravo.GP.frmBase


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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim trgCargos_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgCargos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgCargos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgCargos
        '
        Me.trgCargos.AutoRedraw = True
        Me.trgCargos.Editable = True
        Me.trgCargos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargos.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sug_Left
        SUGridColumn4.Header = "Cargo"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sug_Left
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sug_sbHorizontal
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 65
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.sug_Left
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Regime Jurídico"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.sug_Left
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sug_sbHorizontal
        SUGridVListItem7.Data = "0"
        SUGridVListItem7.Text = ""
        SUGridVListItem8.Data = "1"
        SUGridVListItem8.Text = "Celetista"
        SUGridVListItem9.Data = "2"
        SUGridVListItem9.Text = "Estatutário"
        SUGridColumn8.VList.Add(SUGridVListItem7)
        SUGridColumn8.VList.Add(SUGridVListItem8)
        SUGridColumn8.VList.Add(SUGridVListItem9)
        SUGridColumn8.VListStyle = 17
        SUGridColumn8.VListTranslate = True
        SUGridColumn8.VListType = SUControls.SUGridVListType.sug_Local
        SUGridColumn8.Width = 30
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.sug_Left
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Tipo de Cargo"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.sug_Left
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sug_sbHorizontal
        SUGridVListItem10.Data = "0"
        SUGridVListItem10.Text = ""
        SUGridVListItem11.Data = "1"
        SUGridVListItem11.Text = "Quadro Permanente"
        SUGridVListItem12.Data = "2"
        SUGridVListItem12.Text = "Quadro Suplementar"
        SUGridColumn9.VList.Add(SUGridVListItem10)
        SUGridColumn9.VList.Add(SUGridVListItem11)
        SUGridColumn9.VList.Add(SUGridVListItem12)
        SUGridColumn9.VListStyle = 17
        SUGridColumn9.VListTranslate = True
        SUGridColumn9.VListType = SUControls.SUGridVListType.sug_Local
        SUGridColumn9.ZeroIsValid = False
        trgCargos_Layout1.Columns.Add(SUGridColumn4)
        trgCargos_Layout1.Columns.Add(SUGridColumn8)
        trgCargos_Layout1.Columns.Add(SUGridColumn9)
        Me.trgCargos.Layouts.Add(trgCargos_Layout1)
        Me.trgCargos.Location = New System.Drawing.Point(4, 44)
        Me.trgCargos.Name = "trgCargos"
        Me.trgCargos.Size = New System.Drawing.Size(763, 268)
        Me.trgCargos.TabIndex = 0
        Me.trgCargos.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(773, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmTCESigCargos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(773, 318)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgCargos)
        Me.HelpContextID = 573085
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(170, 120)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCESigCargos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargos"
        CType(Me.trgCargos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents trgCargos As SUControls.SUGrid
   
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
