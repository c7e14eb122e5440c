<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeradorPermissao
    Inherits frmBase

    Private components As System.ComponentModel.IContainer
    Public WithEvents tgrGerador As SUControls.SUGrid
    Public WithEvents mskcdUsuario As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrGerador = New SUControls.SUGrid()
        Me.mskcdUsuario = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrGerador, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'tgrGerador
        '
        Me.tgrGerador.AutoRedraw = true
        Me.tgrGerador.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrGerador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tgrGerador.KeyPreview = true
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suLeftAlign
        SUGridColumn1.Header = "Relatório  do Gerador"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suLeftAlign
        SUGridColumn1.Length = 30
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollNever
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 48
        SUGridColumn1.ZeroIsValid = false
        SUGridColumn2.Header = "Permite"
        SUGridColumn2.Length = 3
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollNever
        SUGridVListItem1.Data = "Sim"
        SUGridVListItem1.Text = "Sim"
        SUGridVListItem2.Data = "Não"
        SUGridVListItem2.Text = "Não"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 16
        SUGridColumn2.VListTranslate = true
        SUGridColumn2.Width = 10
        SUGridColumn2.ZeroIsValid = false
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrGerador.Layouts.Add(SUGridLayout1)
        Me.tgrGerador.LineInsertType = SUControls.SUGridLineInsertType.suAfterLast
        Me.tgrGerador.Location = New System.Drawing.Point(16, 83)
        Me.tgrGerador.Name = "tgrGerador"
        Me.tgrGerador.RemoveEmptyRowOnExit = true
        Me.tgrGerador.Size = New System.Drawing.Size(387, 160)
        Me.tgrGerador.TabIndex = 1
        '
        'mskcdUsuario
        '
        Me.mskcdUsuario.Caption = "Código do Usuário:"
        Me.mskcdUsuario.ConsiderNullAsZero = false
        Me.mskcdUsuario.DataType = SUControls.SUMaskDataType.suLong
        Me.mskcdUsuario.DescriptionLength = 18
        Me.mskcdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdUsuario.HelpButton = true
        Me.mskcdUsuario.KeyPreview = true
        Me.mskcdUsuario.Location = New System.Drawing.Point(16, 45)
        Me.mskcdUsuario.Mask = "###0"
        Me.mskcdUsuario.Name = "mskcdUsuario"
        Me.mskcdUsuario.Scrollbars = SUControls.SUMaskScrollbars.suScrollNever
        Me.mskcdUsuario.Size = New System.Drawing.Size(363, 20)
        Me.mskcdUsuario.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = true
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = false
        SUButtonBarButton2.Default = true
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = false
        SUButtonBarButton3.Default = true
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(410, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmGeradorPermissao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(410, 257)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrGerador)
        Me.Controls.Add(Me.mskcdUsuario)
        Me.HelpContextID = 460000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(188, 115)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmGeradorPermissao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Permissão Relatório"
        CType(Me.tgrGerador, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdUsuario, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub
End Class
