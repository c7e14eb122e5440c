<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSitFuncionalPELDEVEX
    Inherits Torravo.GP.frmBase

    ' O editor de Windows Forms do Visual Basic 6.0 requer este método.
    ' Pode ser modificado usando o editor de Windows Forms.  
    ' Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    ' Descartar substituições do formulário para limpar a lista de componentes.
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

    ' Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Ele pode ser modificado usando o editor de código do Windows Form Designer.  
    ' Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgSituacaoPELDEVEX = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSituacaoPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton8.AccessKey = "G"
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Enabled = False
        SUButtonBarButton8.Text = "Grava"
        SUButtonBarButton9.AccessKey = "E"
        SUButtonBarButton9.CausesValidation = False
        SUButtonBarButton9.Default = True
        SUButtonBarButton9.Enabled = False
        SUButtonBarButton9.Text = "Exclui"
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(479, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgSituacaoPELDEVEX
        '
        Me.trgSituacaoPELDEVEX.AutoRedraw = True
        Me.trgSituacaoPELDEVEX.Editable = True
        Me.trgSituacaoPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSituacaoPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSituacaoPELDEVEX.HelpContextID = 617001
        Me.trgSituacaoPELDEVEX.HorzScrollBar = SUControls.SUGridScrollBar.sbFixed
        Me.trgSituacaoPELDEVEX.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.agCenterLeft
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suStatic
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.agCenterLeft
        SUGridColumn1.HelpContextID = 617002
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "##"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbFixed
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.vlCombo
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.agLeftTop
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.agLeftTop
        SUGridColumn2.HelpContextID = 617003
        SUGridColumn2.Length = 50
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbFixed
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.vlCombo
        SUGridColumn2.Width = 50
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgSituacaoPELDEVEX.Layouts.Add(SUGridLayout1)
        Me.trgSituacaoPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.suFollowingRow
        Me.trgSituacaoPELDEVEX.Location = New System.Drawing.Point(8, 48)
        Me.trgSituacaoPELDEVEX.Name = "trgSituacaoPELDEVEX"
        Me.trgSituacaoPELDEVEX.RemoveEmptyRowOnExit = True
        Me.trgSituacaoPELDEVEX.Size = New System.Drawing.Size(463, 214)
        Me.trgSituacaoPELDEVEX.TabIndex = 1
        '
        'frmSitFuncionalPELDEVEX
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(479, 266)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgSituacaoPELDEVEX)
        Me.HelpContextID = 617000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(298, 280)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSitFuncionalPELDEVEX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação PELDEVEX"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSituacaoPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ' Não descartar este controle a menos que não exista mais nenhuma referência a ele.
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    ' Não descartar este controle a menos que não exista mais nenhuma referência a ele.
    Public WithEvents trgSituacaoPELDEVEX As SUControls.SUGrid
End Class
