<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPermissaoLotacaoIndicadorFuncional
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskCdUsuario = New SUControls.SUMask
        Me.trgLotacao = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskIndicadorFuncional = New SUControls.SUMask
        Me.mskcdOrganograma = New SUControls.SUMask
        CType(Me.mskCdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCdUsuario
        '
        Me.mskCdUsuario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUsuario.Caption = "Usuário:"
        Me.mskCdUsuario.ConsiderNullAsZero = False
        Me.mskCdUsuario.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdUsuario.DescriptionLength = 30
        Me.mskCdUsuario.Enabled = False
        Me.mskCdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUsuario.HelpButton = True
        Me.mskCdUsuario.KeyPreview = True
        Me.mskCdUsuario.Location = New System.Drawing.Point(70, 97)
        Me.mskCdUsuario.Mask = "##0"
        Me.mskCdUsuario.Name = "mskCdUsuario"
        Me.mskCdUsuario.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdUsuario.Size = New System.Drawing.Size(439, 20)
        Me.mskCdUsuario.TabIndex = 2
        '
        'trgLotacao
        '
        Me.trgLotacao.AutoRedraw = True
        Me.trgLotacao.Editable = True
        Me.trgLotacao.FillStyle = CType(0, Short)
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Header = "Lotação"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 50
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.Data
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "S"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridVListItem6.Data = "S"
        SUGridVListItem6.Text = "S"
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.Normal
        SUGridColumn3.Width = 28
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Header = "Nome"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 30
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "O"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "N"
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.Normal
        SUGridColumn4.Width = 30
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.Header = "Sigla"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.Length = 40
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem9.Data = "A"
        SUGridVListItem9.Text = "A"
        SUGridVListItem10.Data = "O"
        SUGridVListItem10.Text = "O"
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VList.Add(SUGridVListItem10)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.Normal
        SUGridColumn5.Width = 40
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn6.Header = "Sequência"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "####"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.ToolTipType = SUControls.SUGridToolTipType.Data
        SUGridColumn6.Visible = False
        SUGridVListItem11.Data = "N 4"
        SUGridVListItem11.Text = "N 3"
        SUGridColumn6.VList.Add(SUGridVListItem11)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.Normal
        SUGridColumn6.Width = 10
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn7.Header = "Tem Acesso"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.Length = 0
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.ToolTipType = SUControls.SUGridToolTipType.Data
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.Normal
        SUGridColumn7.Width = 10
        SUGridColumn7.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn3)
        SUGridLayout5.Columns.Add(SUGridColumn4)
        SUGridLayout5.Columns.Add(SUGridColumn5)
        SUGridLayout5.Columns.Add(SUGridColumn6)
        SUGridLayout5.Columns.Add(SUGridColumn7)
        Me.trgLotacao.Layouts.Add(SUGridLayout5)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.NoInsert
        Me.trgLotacao.Location = New System.Drawing.Point(2, 126)
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.RemoveEmptyRowOnExit = True
        Me.trgLotacao.Size = New System.Drawing.Size(754, 430)
        Me.trgLotacao.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(759, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'mskIndicadorFuncional
        '
        Me.mskIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskIndicadorFuncional.Caption = "Indicador Funcional:"
        Me.mskIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskIndicadorFuncional.DataType = SUControls.SUMaskDataType.Integer
        Me.mskIndicadorFuncional.DescriptionLength = 30
        Me.mskIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIndicadorFuncional.HelpButton = True
        Me.mskIndicadorFuncional.KeyPreview = True
        Me.mskIndicadorFuncional.Location = New System.Drawing.Point(14, 45)
        Me.mskIndicadorFuncional.Mask = "##0"
        Me.mskIndicadorFuncional.Name = "mskIndicadorFuncional"
        Me.mskIndicadorFuncional.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskIndicadorFuncional.Size = New System.Drawing.Size(496, 20)
        Me.mskIndicadorFuncional.TabIndex = 0
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOrganograma.DescriptionLength = 30
        Me.mskcdOrganograma.Enabled = False
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(42, 71)
        Me.mskcdOrganograma.Mask = "###0"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrganograma.Size = New System.Drawing.Size(467, 20)
        Me.mskcdOrganograma.TabIndex = 1
        '
        'frmPermissaoLotacaoIndicadorFuncional
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(759, 566)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdUsuario)
        Me.Controls.Add(Me.trgLotacao)
        Me.Controls.Add(Me.mskIndicadorFuncional)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.HelpContextID = 941000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(213, 156)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPermissaoLotacaoIndicadorFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Permissão de Lotação por Indicador Funcional"
        CType(Me.mskCdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskCdUsuario As SUControls.SUMask
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskIndicadorFuncional As SUControls.SUMask
    Public WithEvents mskcdOrganograma As SUControls.SUMask
End Class
