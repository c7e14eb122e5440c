<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPRacaCorDePara
    Inherits frmBase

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
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgRacaCorDePara = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgRacaCorDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgRacaCorDePara
        '
        Me.trgRacaCorDePara.AutoRedraw = True
        Me.trgRacaCorDePara.Editable = True
        Me.trgRacaCorDePara.FillStyle = 0
        Me.trgRacaCorDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRacaCorDePara.HelpContextID = 609001
        Me.trgRacaCorDePara.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Direita
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Texto
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HelpContextID = 600002
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Esquerda
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SUGridColumn3.HelpContextID = 600003
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SUGridVListItem8.Data = "A"
        SUGridVListItem8.Text = "A"
        SUGridColumn3.VList.Add(SUGridVListItem8)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 31
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Esquerda
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Código RMIP"
        SUGridColumn4.HelpContextID = 600004
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 30
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgRacaCorDePara.Layouts.Add(SUGridLayout1)
        Me.trgRacaCorDePara.LineInsertType = SUControls.SUGridLineInsertType.Fim
        Me.trgRacaCorDePara.Location = New System.Drawing.Point(2, 41)
        Me.trgRacaCorDePara.Name = "trgRacaCorDePara"
        Me.trgRacaCorDePara.RemoveEmptyRowOnExit = True
        Me.trgRacaCorDePara.Size = New System.Drawing.Size(513, 232)
        Me.trgRacaCorDePara.TabIndex = 0
        Me.trgRacaCorDePara.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton9.AccessKey = "G"
        SUButtonBarButton9.Default = True
        SUButtonBarButton9.Enabled = False
        SUButtonBarButton9.Text = "Grava"
        SUButtonBarButton10.AccessKey = "E"
        SUButtonBarButton10.CausesValidation = False
        SUButtonBarButton10.Default = True
        SUButtonBarButton10.Enabled = False
        SUButtonBarButton10.Text = "Exclui"
        SUButtonBarButton11.AccessKey = "L"
        SUButtonBarButton11.CausesValidation = False
        SUButtonBarButton11.Default = True
        SUButtonBarButton11.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton11)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmRMIPRacaCorDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(517, 280)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgRacaCorDePara)
        Me.HelpContextID = 609000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(111, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPRacaCorDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Raça/Cor"
        CType(Me.trgRacaCorDePara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgRacaCorDePara As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
