<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargoEvento
    Inherits Torravo.GP.frmBase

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
        Dim lyt1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim ts7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim vl20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim vl21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim vl22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim ts8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim vl23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim ts9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim vl24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim vl25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim ts10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim vl26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim ts11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim vl27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim vl28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim ts12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ts13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim vl29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim vl30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sut2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sut3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sut4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdFuncaoCadastrada = New SUControls.SUFocusButton()
        Me.cmdCargoCadastrado = New SUControls.SUFocusButton()
        Me.txtcdFuncao = New SUControls.SUMask()
        Me.mskCdCargo = New SUControls.SUMask()
        Me.TrgEvento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtcdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFuncaoCadastrada
        '
        Me.cmdFuncaoCadastrada.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncaoCadastrada.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncaoCadastrada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncaoCadastrada.Location = New System.Drawing.Point(18, 65)
        Me.cmdFuncaoCadastrada.Name = "cmdFuncaoCadastrada"
        Me.cmdFuncaoCadastrada.Size = New System.Drawing.Size(18, 21)
        Me.cmdFuncaoCadastrada.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncaoCadastrada.TabIndex = 4
        Me.cmdFuncaoCadastrada.TabStop = False
        Me.cmdFuncaoCadastrada.Text = "?"
        Me.cmdFuncaoCadastrada.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncaoCadastrada.UseVisualStyleBackColor = False
        '
        'cmdCargoCadastrado
        '
        Me.cmdCargoCadastrado.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCargoCadastrado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCargoCadastrado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargoCadastrado.Location = New System.Drawing.Point(18, 43)
        Me.cmdCargoCadastrado.Name = "cmdCargoCadastrado"
        Me.cmdCargoCadastrado.Size = New System.Drawing.Size(18, 21)
        Me.cmdCargoCadastrado.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCargoCadastrado.TabIndex = 5
        Me.cmdCargoCadastrado.TabStop = False
        Me.cmdCargoCadastrado.Text = "?"
        Me.cmdCargoCadastrado.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCargoCadastrado.UseVisualStyleBackColor = False
        '
        'txtcdFuncao
        '
        Me.txtcdFuncao.Caption = "Função:"
        Me.txtcdFuncao.ConsiderNullAsZero = False
        Me.txtcdFuncao.DescriptionLength = 35
        Me.txtcdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdFuncao.HelpButton = True
        Me.txtcdFuncao.KeyPreview = True
        Me.txtcdFuncao.Location = New System.Drawing.Point(34, 66)
        Me.txtcdFuncao.MaxLength = 6
        Me.txtcdFuncao.Name = "txtcdFuncao"
        Me.txtcdFuncao.Size = New System.Drawing.Size(537, 20)
        Me.txtcdFuncao.TabIndex = 1
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskCdCargo.DescriptionLength = 35
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(42, 45)
        Me.mskCdCargo.Mask = "###0"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.suCaptionNone
        Me.mskCdCargo.Size = New System.Drawing.Size(529, 20)
        Me.mskCdCargo.TabIndex = 0
        '
        'TrgEvento
        '
        Me.TrgEvento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TrgEvento.AutoRedraw = True
        Me.TrgEvento.Editable = True
        Me.TrgEvento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgEvento.InsertEmptyRowOnEnter = True
        Me.TrgEvento.KeyPreview = True
        ts7.Alignment = SUControls.SUGridAlignment.suCenter
        ts7.DataType = SUControls.SUGridColumnDataType.suNumeric
        ts7.Editable = True
        ts7.Field = "cdCodigo"
        ts7.Header = "Evento"
        ts7.HeaderAlign = SUControls.SUGridAlignment.suCenter
        ts7.LeaveIfEmpty = True
        ts7.LeaveIfZero = True
        ts7.Length = 0
        ts7.Mask = "####"
        ts7.Scrollbar = SUControls.SUGridScrollBar.suNone
        vl20.Data = "N"
        vl20.Text = "S"
        vl21.Data = "O"
        vl21.Text = "O"
        vl22.Data = "S"
        vl22.Text = "S"
        ts7.VList.Add(vl20)
        ts7.VList.Add(vl21)
        ts7.VList.Add(vl22)
        ts7.VListDefault = 1
        ts7.VListStyle = 0
        ts7.Width = 8
        ts7.ZeroIsValid = False
        ts8.Alignment = SUControls.SUGridAlignment.suLeftJustify
        ts8.Field = "dsDescricao"
        ts8.Header = "Descrição do Evento"
        ts8.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        ts8.Length = 30
        ts8.Scrollbar = SUControls.SUGridScrollBar.suNone
        vl23.Data = "A"
        vl23.Text = "A"
        ts8.VList.Add(vl23)
        ts8.VListDefault = 1
        ts8.VListStyle = 0
        ts8.Width = 30
        ts8.ZeroIsValid = False
        ts9.Alignment = SUControls.SUGridAlignment.suCenter
        ts9.DataType = SUControls.SUGridColumnDataType.suNumeric
        ts9.Editable = True
        ts9.Header = "Ocorrência"
        ts9.HeaderAlign = SUControls.SUGridAlignment.suCenter
        ts9.Length = 0
        ts9.Mask = "###0"
        ts9.Scrollbar = SUControls.SUGridScrollBar.suNone
        vl24.Data = "N"
        vl24.Text = "A"
        vl25.Data = "S"
        vl25.Text = "S"
        ts9.VList.Add(vl24)
        ts9.VList.Add(vl25)
        ts9.VListDefault = 1
        ts9.VListStyle = 0
        ts9.Width = 11
        ts9.ZeroIsValid = False
        ts10.Alignment = SUControls.SUGridAlignment.suLeftJustify
        ts10.Header = "Descrição da Ocorrência"
        ts10.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        ts10.Length = 30
        ts10.Scrollbar = SUControls.SUGridScrollBar.suNone
        vl26.Data = "A"
        vl26.Text = "A"
        ts10.VList.Add(vl26)
        ts10.VListDefault = 1
        ts10.VListStyle = 0
        ts10.Width = 36
        ts10.ZeroIsValid = False
        ts11.Alignment = SUControls.SUGridAlignment.suCenter
        ts11.DataType = SUControls.SUGridColumnDataType.suNumeric
        ts11.Editable = True
        ts11.Header = "Nível"
        ts11.HeaderAlign = SUControls.SUGridAlignment.suCenter
        ts11.LeaveIfEmpty = True
        ts11.LeaveIfZero = True
        ts11.Length = 0
        ts11.Mask = "####"
        ts11.Scrollbar = SUControls.SUGridScrollBar.suNone
        vl27.Data = "N"
        vl27.Text = "N"
        vl28.Data = "S"
        vl28.Text = "S"
        ts11.VList.Add(vl27)
        ts11.VList.Add(vl28)
        ts11.VListDefault = 1
        ts11.VListStyle = 0
        ts11.Width = 8
        ts11.ZeroIsValid = True
        ts12.Alignment = SUControls.SUGridAlignment.suLeftJustify
        ts12.Header = "Descrição do Nível"
        ts12.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        ts12.Length = 30
        ts12.Scrollbar = SUControls.SUGridScrollBar.suNone
        ts12.VListStyle = 0
        ts12.Width = 30
        ts12.ZeroIsValid = False
        ts13.Alignment = SUControls.SUGridAlignment.suLeftJustify
        ts13.Editable = True
        ts13.Header = "Anotações"
        ts13.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        ts13.LeaveIfEmpty = True
        ts13.LeaveIfZero = True
        ts13.Length = 300
        ts13.Scrollbar = SUControls.SUGridScrollBar.suNone
        vl29.Data = "A"
        vl29.Text = "A"
        vl30.Data = "S"
        vl30.Text = "S"
        ts13.VList.Add(vl29)
        ts13.VList.Add(vl30)
        ts13.VListDefault = 1
        ts13.VListStyle = 0
        ts13.Width = 60
        ts13.ZeroIsValid = False
        lyt1.Columns.Add(ts7)
        lyt1.Columns.Add(ts8)
        lyt1.Columns.Add(ts9)
        lyt1.Columns.Add(ts10)
        lyt1.Columns.Add(ts11)
        lyt1.Columns.Add(ts12)
        lyt1.Columns.Add(ts13)
        Me.TrgEvento.Layouts.Add(lyt1)
        Me.TrgEvento.LineInsertType = SUControls.SUGridLineInsertType.suBellow
        Me.TrgEvento.Location = New System.Drawing.Point(6, 94)
        Me.TrgEvento.Name = "TrgEvento"
        Me.TrgEvento.Size = New System.Drawing.Size(619, 232)
        Me.TrgEvento.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sut2.AccessKey = "G"
        sut2.Default = True
        sut2.Enabled = False
        sut2.Text = "Grava"
        sut3.AccessKey = "I"
        sut3.Default = True
        sut3.Text = "Imprime"
        sut4.AccessKey = "L"
        sut4.CausesValidation = False
        sut4.Default = True
        sut4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sut2)
        Me.sbbButtonBar.Buttons.Add(sut3)
        Me.sbbButtonBar.Buttons.Add(sut4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmCargoEvento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 331)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdFuncaoCadastrada)
        Me.Controls.Add(Me.cmdCargoCadastrado)
        Me.Controls.Add(Me.txtcdFuncao)
        Me.Controls.Add(Me.mskCdCargo)
        Me.Controls.Add(Me.TrgEvento)
        Me.HelpContextID = 443000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(202, 418)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCargoEvento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEventos2E"
        Me.Text = "Perfil Profissional"
        CType(Me.txtcdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdFuncaoCadastrada As SUControls.SUFocusButton
    Public WithEvents cmdCargoCadastrado As SUControls.SUFocusButton
    Public WithEvents txtcdFuncao As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents TrgEvento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
