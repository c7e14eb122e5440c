<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCESigConcurso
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim trgConcurso_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgConcurso = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(268, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgConcurso
        '
        Me.trgConcurso.AutoRedraw = True
        Me.trgConcurso.Editable = True
        Me.trgConcurso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConcurso.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sug_Left
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.sug_Alphanumeric
        SUGridColumn4.Header = "Concurso"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sug_Left
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####/####"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sug_sbHorizontal
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 22
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.sug_Left
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Enviado"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.sug_Left
        SUGridColumn5.Length = 50
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sug_sbHorizontal
        SUGridVListItem2.Data = "0"
        SUGridVListItem2.Text = ""
        SUGridVListItem3.Data = "2"
        SUGridVListItem3.Text = "Não"
        SUGridVListItem4.Data = "1"
        SUGridVListItem4.Text = "Sim"
        SUGridColumn5.VList.Add(SUGridVListItem2)
        SUGridColumn5.VList.Add(SUGridVListItem3)
        SUGridColumn5.VList.Add(SUGridVListItem4)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 17
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.VListType = SUControls.SUGridVListType.sug_Local
        SUGridColumn5.Width = 5
        SUGridColumn5.ZeroIsValid = False
        trgConcurso_Layout1.Columns.Add(SUGridColumn4)
        trgConcurso_Layout1.Columns.Add(SUGridColumn5)
        Me.trgConcurso.Layouts.Add(trgConcurso_Layout1)
        Me.trgConcurso.LineInsertType = SUControls.SUGridLineInsertType.sug_ltNone
        Me.trgConcurso.Location = New System.Drawing.Point(6, 47)
        Me.trgConcurso.Name = "trgConcurso"
        Me.trgConcurso.Size = New System.Drawing.Size(257, 232)
        Me.trgConcurso.TabIndex = 0
        '
        'frmTCESigConcurso
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(268, 284)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgConcurso)
        Me.HelpContextID = 573083
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(369, 211)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCESigConcurso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Concursos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgConcurso As SUControls.SUGrid
End Class
