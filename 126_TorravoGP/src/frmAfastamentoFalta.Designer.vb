Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAfastamentoFalta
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgLotacao = New SUControls.SUGrid()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgLotacao
        '
        Me.trgLotacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgLotacao.AutoRedraw = True
        Me.trgLotacao.Editable = True
        Me.trgLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.suLeft
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Perde"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suLeft
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 1
        SUGridColumn7.Mask = " "
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridVListItem1.Data = "Não"
        SUGridVListItem1.Text = "Não"
        SUGridVListItem2.Data = "Sim"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn7.VList.Add(SUGridVListItem1)
        SUGridColumn7.VList.Add(SUGridVListItem2)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = &H11
        SUGridColumn7.VListTranslate = True
        SUGridColumn7.VListType = SUControls.SUGridVListType.suList
        SUGridColumn7.Width = 8
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn8.Header = "Código"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 7
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn9.Header = "Intervalo"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "####"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 8
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.suLeft
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.suLeft
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.suScrollNone
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 30
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn7)
        SUGridLayout4.Columns.Add(SUGridColumn8)
        SUGridLayout4.Columns.Add(SUGridColumn9)
        SUGridLayout4.Columns.Add(SUGridColumn10)
        Me.trgLotacao.Layouts.Add(SUGridLayout4)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertInEmptyRow
        Me.trgLotacao.Location = New System.Drawing.Point(5, 76)
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.RemoveEmptyRowOnExit = True
        Me.trgLotacao.Size = New System.Drawing.Size(391, 268)
        Me.trgLotacao.TabIndex = 1
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(139, 46)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 0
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
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(402, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(65, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Tabela:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAfastamentoFalta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(402, 349)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgLotacao)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 346000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(107, 286)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAfastamentoFalta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Afastamento/Falta"
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
End Class
