Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeradorFiltro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeradorFiltro))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sbbbtnGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraCampoBaseDadosGerador = New SUControls.SUFrame()
        Me.cmdHide = New SUControls.SUCommandButton()
        Me.nmPesquisaCampo = New SUControls.SUMask()
        Me.trgCampoBaseDadosGerador = New SUControls.SUGrid()
        Me.trgCondicao = New SUControls.SUGrid()
        Me.txtnmRelatorio = New SUControls.SUMask()
        Me.mskcdRelatorio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraCampoBaseDadosGerador.SuspendLayout()
        CType(Me.nmPesquisaCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgCampoBaseDadosGerador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgCondicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraCampoBaseDadosGerador
        '
        Me.fraCampoBaseDadosGerador.BackColor = System.Drawing.SystemColors.Control
        Me.fraCampoBaseDadosGerador.Controls.Add(Me.cmdHide)
        Me.fraCampoBaseDadosGerador.Controls.Add(Me.nmPesquisaCampo)
        Me.fraCampoBaseDadosGerador.Controls.Add(Me.trgCampoBaseDadosGerador)
        Me.fraCampoBaseDadosGerador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCampoBaseDadosGerador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCampoBaseDadosGerador.Location = New System.Drawing.Point(193, 84)
        Me.fraCampoBaseDadosGerador.Name = "fraCampoBaseDadosGerador"
        Me.fraCampoBaseDadosGerador.Size = New System.Drawing.Size(324, 171)
        Me.fraCampoBaseDadosGerador.TabIndex = 3
        Me.fraCampoBaseDadosGerador.TabStop = False
        Me.fraCampoBaseDadosGerador.Visible = False
        '
        'cmdHide
        '
        Me.cmdHide.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHide.Location = New System.Drawing.Point(307, 10)
        Me.cmdHide.Name = "cmdHide"
        Me.cmdHide.Size = New System.Drawing.Size(14, 19)
        Me.cmdHide.TabIndex = 7
        Me.cmdHide.Text = "X"
        Me.cmdHide.UseVisualStyleBackColor = False
        '
        'nmPesquisaCampo
        '
        Me.nmPesquisaCampo.Caption = "Pesquisa:"
        Me.nmPesquisaCampo.ConsiderNullAsZero = False
        Me.nmPesquisaCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmPesquisaCampo.HelpContextID = 199001
        Me.nmPesquisaCampo.KeyPreview = True
        Me.nmPesquisaCampo.Location = New System.Drawing.Point(13, 10)
        Me.nmPesquisaCampo.MaxLength = 32767
        Me.nmPesquisaCampo.Name = "nmPesquisaCampo"
        Me.nmPesquisaCampo.Size = New System.Drawing.Size(292, 20)
        Me.nmPesquisaCampo.TabIndex = 4
        '
        'trgCampoBaseDadosGerador
        '
        Me.trgCampoBaseDadosGerador.AutoRedraw = True
        Me.trgCampoBaseDadosGerador.DragIcon = CType(resources.GetObject("trgCampoBaseDadosGerador.DragIcon"), System.Drawing.Bitmap)
        Me.trgCampoBaseDadosGerador.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCampoBaseDadosGerador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCampoBaseDadosGerador.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn1.Length = 4
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 9
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn2.Field = "dsLabelTela"
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 36
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Field = "tpCampo"
        SUGridColumn3.Header = "Tipo"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 6
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn4.Field = "vlTamanhoCampo"
        SUGridColumn4.Header = "Tam"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 5
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn5.Field = "vlDecimaisCampo"
        SUGridColumn5.Header = "Dec"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 4
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn6.Header = "Tabela"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 31
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn7.Header = "Chave Estrangeira"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn7.Length = 0
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 20
        SUGridColumn7.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        Me.trgCampoBaseDadosGerador.Layouts.Add(SUGridLayout1)
        Me.trgCampoBaseDadosGerador.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertHere
        Me.trgCampoBaseDadosGerador.Location = New System.Drawing.Point(6, 35)
        Me.trgCampoBaseDadosGerador.Name = "trgCampoBaseDadosGerador"
        Me.trgCampoBaseDadosGerador.RemoveEmptyRowOnExit = True
        Me.trgCampoBaseDadosGerador.Size = New System.Drawing.Size(312, 124)
        Me.trgCampoBaseDadosGerador.TabIndex = 5
        '
        'trgCondicao
        '
        Me.trgCondicao.AutoRedraw = True
        Me.trgCondicao.Editable = True
        Me.trgCondicao.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCondicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCondicao.KeyPreview = True
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.suNumber
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Código"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suAlignRight
        SUGridColumn8.LeaveIfEmpty = True
        SUGridColumn8.LeaveIfZero = True
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "#######"
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 7
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn9.Header = "Descrição"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn9.Length = 0
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 22
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Item"
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 10
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Operador"
        SUGridColumn11.Length = 10
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridVListItem1.Data = ">"
        SUGridVListItem1.Text = " >"
        SUGridVListItem2.Data = "<"
        SUGridVListItem2.Text = "< "
        SUGridVListItem3.Data = "="
        SUGridVListItem3.Text = "= "
        SUGridVListItem4.Data = "<>"
        SUGridVListItem4.Text = "<> "
        SUGridVListItem5.Data = ">="
        SUGridVListItem5.Text = ">= "
        SUGridVListItem6.Data = "<="
        SUGridVListItem6.Text = "<= "
        SUGridColumn11.VList.Add(SUGridVListItem1)
        SUGridColumn11.VList.Add(SUGridVListItem2)
        SUGridColumn11.VList.Add(SUGridVListItem3)
        SUGridColumn11.VList.Add(SUGridVListItem4)
        SUGridColumn11.VList.Add(SUGridVListItem5)
        SUGridColumn11.VList.Add(SUGridVListItem6)
        SUGridColumn11.VListStyle = 17
        SUGridColumn11.VListTranslate = True
        SUGridColumn11.VListType = SUControls.SUGridVListType.suVListFixed
        SUGridColumn11.Width = 11
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Argumento"
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 33
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Operação"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn13.Length = 0
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridVListItem7.Data = "e"
        SUGridVListItem7.Text = " e"
        SUGridVListItem8.Data = "ou"
        SUGridVListItem8.Text = "ou"
        SUGridVListItem9.Data = "e ("
        SUGridVListItem9.Text = "e ("
        SUGridVListItem10.Data = "ou ("
        SUGridVListItem10.Text = "ou ("
        SUGridVListItem11.Data = ") e"
        SUGridVListItem11.Text = ") e"
        SUGridVListItem12.Data = ") ou"
        SUGridVListItem12.Text = ") ou"
        SUGridVListItem13.Data = "fim"
        SUGridVListItem13.Text = "fim"
        SUGridVListItem14.Data = ") fim"
        SUGridVListItem14.Text = ") fim"
        SUGridVListItem15.Data = ")) fim"
        SUGridVListItem15.Text = ")) fim"
        SUGridColumn13.VList.Add(SUGridVListItem7)
        SUGridColumn13.VList.Add(SUGridVListItem8)
        SUGridColumn13.VList.Add(SUGridVListItem9)
        SUGridColumn13.VList.Add(SUGridVListItem10)
        SUGridColumn13.VList.Add(SUGridVListItem11)
        SUGridColumn13.VList.Add(SUGridVListItem12)
        SUGridColumn13.VList.Add(SUGridVListItem13)
        SUGridColumn13.VList.Add(SUGridVListItem14)
        SUGridColumn13.VList.Add(SUGridVListItem15)
        SUGridColumn13.VListStyle = 17
        SUGridColumn13.VListTranslate = True
        SUGridColumn13.VListType = SUControls.SUGridVListType.suVListFixed
        SUGridColumn13.Width = 9
        SUGridColumn13.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        SUGridLayout2.Columns.Add(SUGridColumn12)
        SUGridLayout2.Columns.Add(SUGridColumn13)
        Me.trgCondicao.Layouts.Add(SUGridLayout2)
        Me.trgCondicao.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertHere
        Me.trgCondicao.LineSelector = True
        Me.trgCondicao.Location = New System.Drawing.Point(9, 90)
        Me.trgCondicao.Name = "trgCondicao"
        Me.trgCondicao.Size = New System.Drawing.Size(610, 196)
        Me.trgCondicao.TabIndex = 2
        '
        'txtnmRelatorio
        '
        Me.txtnmRelatorio.Caption = "Descrição do Filtro:"
        Me.txtnmRelatorio.ConsiderNullAsZero = False
        Me.txtnmRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRelatorio.HelpContextID = 197002
        Me.txtnmRelatorio.KeyPreview = True
        Me.txtnmRelatorio.Location = New System.Drawing.Point(10, 64)
        Me.txtnmRelatorio.MaxLength = 50
        Me.txtnmRelatorio.Name = "txtnmRelatorio"
        Me.txtnmRelatorio.Size = New System.Drawing.Size(542, 20)
        Me.txtnmRelatorio.TabIndex = 1
        '
        'mskcdRelatorio
        '
        Me.mskcdRelatorio.Alignment = SUControls.SUMaskAlignment.suRightAlignment
        Me.mskcdRelatorio.Caption = "Código do Filtro:"
        Me.mskcdRelatorio.ConsiderNullAsZero = False
        Me.mskcdRelatorio.DataType = SUControls.SUMaskDataType.suIntegerPositive
        Me.mskcdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRelatorio.HelpButton = True
        Me.mskcdRelatorio.HelpContextID = 197001
        Me.mskcdRelatorio.KeyPreview = True
        Me.mskcdRelatorio.Location = New System.Drawing.Point(27, 40)
        Me.mskcdRelatorio.Mask = "###0"
        Me.mskcdRelatorio.Name = "mskcdRelatorio"
        Me.mskcdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.suLeft
        Me.mskcdRelatorio.Size = New System.Drawing.Size(142, 20)
        Me.mskcdRelatorio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbbtnGrava.AccessKey = "G"
        sbbbtnGrava.Default = True
        sbbbtnGrava.Enabled = False
        sbbbtnGrava.Text = "Grava"
        SUButtonBarButton1.AccessKey = "E"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Exclui"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbbtnGrava)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(625, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmGeradorFiltro
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(625, 301)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraCampoBaseDadosGerador)
        Me.Controls.Add(Me.trgCondicao)
        Me.Controls.Add(Me.txtnmRelatorio)
        Me.Controls.Add(Me.mskcdRelatorio)
        Me.DrawMode = VBRUN.DrawModeConstants.vbCopyPen
        Me.DrawStyle = VBRUN.DrawStyleConstants.vbSolid
        Me.FillStyle = VBRUN.FillStyleConstants.vbFSTransparent
        Me.HelpContextID = 197000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_GeradordeArquivos
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(256, 130)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.Name = "frmGeradorFiltro"
        Me.OLEDropMode = VBRUN.OLEDropConstants.vbOLEDropNone
        Me.ScaleMode = VBRUN.ScaleModeConstants.vbTwips
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEspecificoF"
        Me.Text = "Filtro"
        Me.fraCampoBaseDadosGerador.ResumeLayout(False)
        CType(Me.nmPesquisaCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgCampoBaseDadosGerador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgCondicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraCampoBaseDadosGerador As SUControls.SUFrame
    Public WithEvents cmdHide As SUControls.SUCommandButton
    Public WithEvents nmPesquisaCampo As SUControls.SUMask
    Public WithEvents trgCampoBaseDadosGerador As SUControls.SUGrid
    Public WithEvents trgCondicao As SUControls.SUGrid
    Public WithEvents txtnmRelatorio As SUControls.SUMask
    Public WithEvents mskcdRelatorio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
