<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaLogCampoBoletim
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.mskcdcampoboletim = New SUControls.SUMask()
        Me.mskcdtipocadastro1 = New SUControls.SUMask()
        Me.tgrCampo = New SUControls.SUGrid()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.tgrData = New SUControls.SUGrid()
        Me.mskdtinicial = New SUControls.SUMask()
        Me.mskdtfinal = New SUControls.SUMask()
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina3 = New SUControls.SUPictureBox()
        Me.tgrUsuario = New SUControls.SUGrid()
        Me.mskcdusuario = New SUControls.SUMask()
        Me.mskdtinicialU = New SUControls.SUMask()
        Me.mskdtfinalU = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        CType(Me.mskcdcampoboletim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipocadastro1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.tgrData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtinicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtfinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina3.SuspendLayout()
        CType(Me.tgrUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdusuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtinicialU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtfinalU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(4, 58)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(619, 298)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 0
        Me.picPrincipal.TabMaxWidth = 0.0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(611, 270)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Por Campo            "
        '
        'panPagina1
        '
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina1.Controls.Add(Me.mskcdcampoboletim)
        Me.panPagina1.Controls.Add(Me.mskcdtipocadastro1)
        Me.panPagina1.Controls.Add(Me.tgrCampo)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(605, 247)
        Me.panPagina1.TabIndex = 1
        '
        'mskcdcampoboletim
        '
        Me.mskcdcampoboletim.Caption = "Código do Campo:"
        Me.mskcdcampoboletim.ConsiderNullAsZero = False
        Me.mskcdcampoboletim.DataType = SUControls.SUMaskDataType.INTEIRO
        Me.mskcdcampoboletim.DescriptionLength = 30
        Me.mskcdcampoboletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdcampoboletim.HelpButton = True
        Me.mskcdcampoboletim.HelpContextID = 18
        Me.mskcdcampoboletim.KeyPreview = True
        Me.mskcdcampoboletim.Location = New System.Drawing.Point(60, 36)
        Me.mskcdcampoboletim.Mask = "###"
        Me.mskcdcampoboletim.Name = "mskcdcampoboletim"
        Me.mskcdcampoboletim.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskcdcampoboletim.Size = New System.Drawing.Size(492, 20)
        Me.mskcdcampoboletim.TabIndex = 2
        '
        'mskcdtipocadastro1
        '
        Me.mskcdtipocadastro1.Caption = "Código da Tabela:"
        Me.mskcdtipocadastro1.ConsiderNullAsZero = False
        Me.mskcdtipocadastro1.DataType = SUControls.SUMaskDataType.INTEIRO
        Me.mskcdtipocadastro1.DescriptionLength = 30
        Me.mskcdtipocadastro1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipocadastro1.HelpButton = True
        Me.mskcdtipocadastro1.HelpContextID = 17
        Me.mskcdtipocadastro1.KeyPreview = True
        Me.mskcdtipocadastro1.Location = New System.Drawing.Point(60, 8)
        Me.mskcdtipocadastro1.Mask = "####"
        Me.mskcdtipocadastro1.Name = "mskcdtipocadastro1"
        Me.mskcdtipocadastro1.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskcdtipocadastro1.Size = New System.Drawing.Size(492, 20)
        Me.mskcdtipocadastro1.TabIndex = 1
        '
        'tgrCampo
        '
        Me.tgrCampo.AutoRedraw = True
        Me.tgrCampo.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCampo.KeyPreview = True
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn1.Field = "dsTipoManutencao"
        SUGridColumn1.Header = "Manutenção"
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sugridDATE
        SUGridColumn2.Field = "dtAlteracao"
        SUGridColumn2.Header = "Data"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "DD/MM/YYYY"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 12
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sugridDATETIME
        SUGridColumn3.Field = "hrAlteracao"
        SUGridColumn3.Header = "Hora"
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "HH:MM:SS"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn4.Field = "nmUsuario"
        SUGridColumn4.Header = "Usuário"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 14
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn5.Field = "nrSequenciaBoletim"
        SUGridColumn5.Header = "Seq."
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 5
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn6.Field = "tpCampo"
        SUGridColumn6.Header = "Tp.Campo"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 10
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn7.Field = "vlTamanhoCampo"
        SUGridColumn7.Header = "Tam."
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn7.Length = 0
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 5
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn8.Field = "vlDecimaisCampo"
        SUGridColumn8.Header = "Dec."
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 5
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn9.Field = "vlMinimo"
        SUGridColumn9.Header = "Valor Mínimo"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn9.Length = 0
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 20
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn10.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn10.Field = "vlMaximo"
        SUGridColumn10.Header = "Valor Máximo"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 20
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn11.Field = "idConsistencia"
        SUGridColumn11.Header = "Cons."
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn11.Length = 0
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 5
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn12.Field = "idObrigatorio"
        SUGridColumn12.Header = "Obr."
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 4
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn13.Field = "idLog"
        SUGridColumn13.Header = "Log"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn13.Length = 0
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 4
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn14.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn14.Field = "nrFicha"
        SUGridColumn14.Header = "Ficha"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn14.Length = 0
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 10
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn15.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn15.Field = "dsLabelTela"
        SUGridColumn15.Header = "Label Tela"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn15.Length = 0
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 30
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn16.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn16.Field = "dsMsgRodape"
        SUGridColumn16.Header = "Msg Rodapé"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn16.Length = 0
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 40
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn17.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn17.Field = "nmTabela"
        SUGridColumn17.Header = "Tabela"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn17.Length = 0
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 20
        SUGridColumn17.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        SUGridLayout1.Columns.Add(SUGridColumn13)
        SUGridLayout1.Columns.Add(SUGridColumn14)
        SUGridLayout1.Columns.Add(SUGridColumn15)
        SUGridLayout1.Columns.Add(SUGridColumn16)
        SUGridLayout1.Columns.Add(SUGridColumn17)
        Me.tgrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrCampo.LineInsertType = SUControls.SUGridLineInsertType.Multiple
        Me.tgrCampo.Location = New System.Drawing.Point(4, 60)
        Me.tgrCampo.Name = "tgrCampo"
        Me.tgrCampo.RemoveEmptyRowOnExit = True
        Me.tgrCampo.Size = New System.Drawing.Size(585, 178)
        Me.tgrCampo.TabIndex = 3
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(611, 270)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Por Data de Alteração"
        '
        'panPagina2
        '
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina2.Controls.Add(Me.tgrData)
        Me.panPagina2.Controls.Add(Me.mskdtinicial)
        Me.panPagina2.Controls.Add(Me.mskdtfinal)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(605, 247)
        Me.panPagina2.TabIndex = 9
        '
        'tgrData
        '
        Me.tgrData.AutoRedraw = True
        Me.tgrData.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrData.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrData.KeyPreview = True
        SUGridColumn18.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn18.Field = "dsTipoManutencao"
        SUGridColumn18.Header = "Manutenção"
        SUGridColumn18.Length = 0
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 12
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn19.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn19.Field = "dtAlteracao"
        SUGridColumn19.Header = "Data"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn19.Length = 0
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 12
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn20.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn20.Field = "hrAlteracao"
        SUGridColumn20.Header = "Hora"
        SUGridColumn20.Length = 0
        SUGridColumn20.Mask = "HH:MM:SS"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 10
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn21.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn21.Field = "nmUsuario"
        SUGridColumn21.Header = "Usuário"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn21.Length = 0
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 14
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn22.Field = "cdTipoCadastro"
        SUGridColumn22.Header = "T"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn22.Length = 0
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 2
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn23.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn23.Field = "nrCampoboletim"
        SUGridColumn23.Header = "Campo"
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn23.Length = 0
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 7
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn24.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn24.Field = "nrSequenciaBoletim"
        SUGridColumn24.Header = "Seq."
        SUGridColumn24.Length = 0
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 5
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn25.Field = "tpCampo"
        SUGridColumn25.Header = "Tp.Campo"
        SUGridColumn25.Length = 0
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.Width = 10
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn26.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn26.Field = "vlTamanhoCampo"
        SUGridColumn26.Header = "Tam."
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn26.Length = 0
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn26.VListStyle = 0
        SUGridColumn26.Width = 5
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn27.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn27.Field = "vlDecimaisCampo"
        SUGridColumn27.Header = "Dec."
        SUGridColumn27.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn27.Length = 0
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn27.VListStyle = 0
        SUGridColumn27.Width = 5
        SUGridColumn27.ZeroIsValid = False
        SUGridColumn28.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn28.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn28.Field = "vlMinimo"
        SUGridColumn28.Header = "Valor Mínimo"
        SUGridColumn28.HeaderAlign = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn28.Length = 0
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn28.VListStyle = 0
        SUGridColumn28.Width = 20
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn29.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn29.Field = "vlMaximo"
        SUGridColumn29.Header = "Valor Máximo"
        SUGridColumn29.HeaderAlign = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn29.Length = 0
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn29.VListStyle = 0
        SUGridColumn29.Width = 20
        SUGridColumn29.ZeroIsValid = False
        SUGridColumn30.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn30.Field = "idConsistencia"
        SUGridColumn30.Header = "Cons."
        SUGridColumn30.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn30.Length = 0
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn30.VListStyle = 0
        SUGridColumn30.Width = 5
        SUGridColumn30.ZeroIsValid = False
        SUGridColumn31.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn31.Field = "idObrigatorio"
        SUGridColumn31.Header = "Obr."
        SUGridColumn31.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn31.Length = 0
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn31.VListStyle = 0
        SUGridColumn31.Width = 4
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn32.Field = "idLog"
        SUGridColumn32.Header = "Log"
        SUGridColumn32.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn32.Length = 0
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn32.VListStyle = 0
        SUGridColumn32.Width = 4
        SUGridColumn32.ZeroIsValid = False
        SUGridColumn33.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn33.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn33.Field = "nrFicha"
        SUGridColumn33.Header = "Ficha"
        SUGridColumn33.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn33.Length = 0
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn33.VListStyle = 0
        SUGridColumn33.Width = 10
        SUGridColumn33.ZeroIsValid = False
        SUGridColumn34.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn34.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn34.Field = "dsLabelTela"
        SUGridColumn34.Header = "Label Tela"
        SUGridColumn34.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn34.Length = 0
        SUGridColumn34.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn34.VListStyle = 0
        SUGridColumn34.Width = 30
        SUGridColumn34.ZeroIsValid = False
        SUGridColumn35.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn35.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn35.Field = "dsMsgRodape"
        SUGridColumn35.Header = "Msg Rodapé"
        SUGridColumn35.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn35.Length = 0
        SUGridColumn35.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn35.VListStyle = 0
        SUGridColumn35.Width = 40
        SUGridColumn35.ZeroIsValid = False
        SUGridColumn36.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn36.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn36.Field = "nmTabela"
        SUGridColumn36.Header = "Tabela"
        SUGridColumn36.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn36.Length = 0
        SUGridColumn36.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn36.VListStyle = 0
        SUGridColumn36.Width = 20
        SUGridColumn36.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn18)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        SUGridLayout2.Columns.Add(SUGridColumn20)
        SUGridLayout2.Columns.Add(SUGridColumn21)
        SUGridLayout2.Columns.Add(SUGridColumn22)
        SUGridLayout2.Columns.Add(SUGridColumn23)
        SUGridLayout2.Columns.Add(SUGridColumn24)
        SUGridLayout2.Columns.Add(SUGridColumn25)
        SUGridLayout2.Columns.Add(SUGridColumn26)
        SUGridLayout2.Columns.Add(SUGridColumn27)
        SUGridLayout2.Columns.Add(SUGridColumn28)
        SUGridLayout2.Columns.Add(SUGridColumn29)
        SUGridLayout2.Columns.Add(SUGridColumn30)
        SUGridLayout2.Columns.Add(SUGridColumn31)
        SUGridLayout2.Columns.Add(SUGridColumn32)
        SUGridLayout2.Columns.Add(SUGridColumn33)
        SUGridLayout2.Columns.Add(SUGridColumn34)
        SUGridLayout2.Columns.Add(SUGridColumn35)
        SUGridLayout2.Columns.Add(SUGridColumn36)
        Me.tgrData.Layouts.Add(SUGridLayout2)
        Me.tgrData.LineInsertType = SUControls.SUGridLineInsertType.Multiple
        Me.tgrData.Location = New System.Drawing.Point(4, 60)
        Me.tgrData.Name = "tgrData"
        Me.tgrData.RemoveEmptyRowOnExit = True
        Me.tgrData.Size = New System.Drawing.Size(585, 178)
        Me.tgrData.TabIndex = 11
        '
        'mskdtinicial
        '
        Me.mskdtinicial.Caption = "Data Inicial:"
        Me.mskdtinicial.ConsiderNullAsZero = False
        Me.mskdtinicial.DataType = SUControls.SUMaskDataType.DATA
        Me.mskdtinicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtinicial.HelpContextID = 15
        Me.mskdtinicial.KeyPreview = True
        Me.mskdtinicial.Location = New System.Drawing.Point(92, 8)
        Me.mskdtinicial.Mask = "DD/MM/YYYY"
        Me.mskdtinicial.Name = "mskdtinicial"
        Me.mskdtinicial.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskdtinicial.Size = New System.Drawing.Size(149, 20)
        Me.mskdtinicial.TabIndex = 9
        '
        'mskdtfinal
        '
        Me.mskdtfinal.Caption = "Data Final:"
        Me.mskdtfinal.ConsiderNullAsZero = False
        Me.mskdtfinal.DataType = SUControls.SUMaskDataType.DATA
        Me.mskdtfinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtfinal.HelpContextID = 14
        Me.mskdtfinal.KeyPreview = True
        Me.mskdtfinal.Location = New System.Drawing.Point(96, 35)
        Me.mskdtfinal.Mask = "DD/MM/YYYY"
        Me.mskdtfinal.Name = "mskdtfinal"
        Me.mskdtfinal.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskdtfinal.Size = New System.Drawing.Size(145, 20)
        Me.mskdtfinal.TabIndex = 10
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.panPagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(611, 270)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "Por Usuário          "
        '
        'panPagina3
        '
        Me.panPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina3.Controls.Add(Me.tgrUsuario)
        Me.panPagina3.Controls.Add(Me.mskcdusuario)
        Me.panPagina3.Controls.Add(Me.mskdtinicialU)
        Me.panPagina3.Controls.Add(Me.mskdtfinalU)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(605, 247)
        Me.panPagina3.TabIndex = 12
        '
        'tgrUsuario
        '
        Me.tgrUsuario.AutoRedraw = True
        Me.tgrUsuario.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrUsuario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrUsuario.KeyPreview = True
        SUGridColumn37.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn37.Field = "dsTipoManutencao"
        SUGridColumn37.Header = "Manutenção"
        SUGridColumn37.Length = 0
        SUGridColumn37.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn37.VListStyle = 0
        SUGridColumn37.Width = 12
        SUGridColumn37.ZeroIsValid = False
        SUGridColumn38.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn38.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn38.Field = "dtAlteracao"
        SUGridColumn38.Header = "Data"
        SUGridColumn38.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn38.Length = 0
        SUGridColumn38.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn38.VListStyle = 0
        SUGridColumn38.Width = 12
        SUGridColumn38.ZeroIsValid = False
        SUGridColumn39.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn39.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn39.Field = "hrAlteracao"
        SUGridColumn39.Header = "Hora"
        SUGridColumn39.Length = 0
        SUGridColumn39.Mask = "HH:MM:SS"
        SUGridColumn39.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn39.VListStyle = 0
        SUGridColumn39.Width = 10
        SUGridColumn39.ZeroIsValid = False
        SUGridColumn40.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn40.Field = "cdTipoCadastro"
        SUGridColumn40.Header = "T"
        SUGridColumn40.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn40.Length = 0
        SUGridColumn40.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn40.VListStyle = 0
        SUGridColumn40.Width = 2
        SUGridColumn40.ZeroIsValid = False
        SUGridColumn41.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn41.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn41.Field = "nrCampoboletim"
        SUGridColumn41.Header = "Campo"
        SUGridColumn41.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn41.Length = 0
        SUGridColumn41.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn41.VListStyle = 0
        SUGridColumn41.Width = 7
        SUGridColumn41.ZeroIsValid = False
        SUGridColumn42.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn42.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn42.Field = "nrSequenciaBoletim"
        SUGridColumn42.Header = "Seq."
        SUGridColumn42.Length = 0
        SUGridColumn42.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn42.VListStyle = 0
        SUGridColumn42.Width = 5
        SUGridColumn42.ZeroIsValid = False
        SUGridColumn43.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn43.Field = "tpCampo"
        SUGridColumn43.Header = "Tp.Campo"
        SUGridColumn43.Length = 0
        SUGridColumn43.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn43.VListStyle = 0
        SUGridColumn43.Width = 10
        SUGridColumn43.ZeroIsValid = False
        SUGridColumn44.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn44.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn44.Field = "vlTamanhoCampo"
        SUGridColumn44.Header = "Tam."
        SUGridColumn44.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn44.Length = 0
        SUGridColumn44.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn44.VListStyle = 0
        SUGridColumn44.Width = 5
        SUGridColumn44.ZeroIsValid = False
        SUGridColumn45.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn45.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn45.Field = "vlDecimaisCampo"
        SUGridColumn45.Header = "Dec."
        SUGridColumn45.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn45.Length = 0
        SUGridColumn45.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn45.VListStyle = 0
        SUGridColumn45.Width = 5
        SUGridColumn45.ZeroIsValid = False
        SUGridColumn46.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn46.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn46.Field = "vlMinimo"
        SUGridColumn46.Header = "Valor Mínimo"
        SUGridColumn46.HeaderAlign = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn46.Length = 0
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn46.VListStyle = 0
        SUGridColumn46.Width = 25
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.Alignment = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn47.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn47.Field = "vlMaximo"
        SUGridColumn47.Header = "Valor Máximo"
        SUGridColumn47.HeaderAlign = SUControls.SUGridAlignment.ALIGN_RIGHT
        SUGridColumn47.Length = 0
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn47.VListStyle = 0
        SUGridColumn47.Width = 20
        SUGridColumn47.ZeroIsValid = False
        SUGridColumn48.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn48.Field = "idConsistencia"
        SUGridColumn48.Header = "Cons."
        SUGridColumn48.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn48.Length = 0
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn48.VListStyle = 0
        SUGridColumn48.Width = 5
        SUGridColumn48.ZeroIsValid = False
        SUGridColumn49.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn49.Field = "idObrigatorio"
        SUGridColumn49.Header = "Obr."
        SUGridColumn49.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn49.Length = 0
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn49.VListStyle = 0
        SUGridColumn49.Width = 4
        SUGridColumn49.ZeroIsValid = False
        SUGridColumn50.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn50.Field = "idLog"
        SUGridColumn50.Header = "Log"
        SUGridColumn50.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn50.Length = 0
        SUGridColumn50.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn50.VListStyle = 0
        SUGridColumn50.Width = 4
        SUGridColumn50.ZeroIsValid = False
        SUGridColumn51.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn51.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn51.Field = "nrFicha"
        SUGridColumn51.Header = "Ficha"
        SUGridColumn51.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn51.Length = 0
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn51.VListStyle = 0
        SUGridColumn51.Width = 10
        SUGridColumn51.ZeroIsValid = False
        SUGridColumn52.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn52.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn52.Field = "dsLabelTela"
        SUGridColumn52.Header = "Label Tela"
        SUGridColumn52.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn52.Length = 0
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn52.VListStyle = 0
        SUGridColumn52.Width = 30
        SUGridColumn52.ZeroIsValid = False
        SUGridColumn53.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn53.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn53.Field = "dsMsgRodape"
        SUGridColumn53.Header = "Msg Rodapé"
        SUGridColumn53.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn53.Length = 0
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn53.VListStyle = 0
        SUGridColumn53.Width = 40
        SUGridColumn53.ZeroIsValid = False
        SUGridColumn54.Alignment = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn54.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn54.Field = "nmTabela"
        SUGridColumn54.Header = "Tabela"
        SUGridColumn54.HeaderAlign = SUControls.SUGridAlignment.ALIGN_LEFT
        SUGridColumn54.Length = 0
        SUGridColumn54.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn54.VListStyle = 0
        SUGridColumn54.Width = 20
        SUGridColumn54.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn37)
        SUGridLayout3.Columns.Add(SUGridColumn38)
        SUGridLayout3.Columns.Add(SUGridColumn39)
        SUGridLayout3.Columns.Add(SUGridColumn40)
        SUGridLayout3.Columns.Add(SUGridColumn41)
        SUGridLayout3.Columns.Add(SUGridColumn42)
        SUGridLayout3.Columns.Add(SUGridColumn43)
        SUGridLayout3.Columns.Add(SUGridColumn44)
        SUGridLayout3.Columns.Add(SUGridColumn45)
        SUGridLayout3.Columns.Add(SUGridColumn46)
        SUGridLayout3.Columns.Add(SUGridColumn47)
        SUGridLayout3.Columns.Add(SUGridColumn48)
        SUGridLayout3.Columns.Add(SUGridColumn49)
        SUGridLayout3.Columns.Add(SUGridColumn50)
        SUGridLayout3.Columns.Add(SUGridColumn51)
        SUGridLayout3.Columns.Add(SUGridColumn52)
        SUGridLayout3.Columns.Add(SUGridColumn53)
        SUGridLayout3.Columns.Add(SUGridColumn54)
        Me.tgrUsuario.Layouts.Add(SUGridLayout3)
        Me.tgrUsuario.LineInsertType = SUControls.SUGridLineInsertType.Multiple
        Me.tgrUsuario.Location = New System.Drawing.Point(4, 60)
        Me.tgrUsuario.Name = "tgrUsuario"
        Me.tgrUsuario.RemoveEmptyRowOnExit = True
        Me.tgrUsuario.Size = New System.Drawing.Size(594, 178)
        Me.tgrUsuario.TabIndex = 12
        '
        'mskcdusuario
        '
        Me.mskcdusuario.Caption = "Código do Usuário:"
        Me.mskcdusuario.ConsiderNullAsZero = False
        Me.mskcdusuario.DataType = SUControls.SUMaskDataType.INTEIRO
        Me.mskcdusuario.DescriptionLength = 30
        Me.mskcdusuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdusuario.HelpButton = True
        Me.mskcdusuario.HelpContextID = 13
        Me.mskcdusuario.KeyPreview = True
        Me.mskcdusuario.Location = New System.Drawing.Point(60, 8)
        Me.mskcdusuario.Mask = "####"
        Me.mskcdusuario.Name = "mskcdusuario"
        Me.mskcdusuario.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskcdusuario.Size = New System.Drawing.Size(495, 20)
        Me.mskcdusuario.TabIndex = 16
        '
        'mskdtinicialU
        '
        Me.mskdtinicialU.Caption = "Data Inicial:"
        Me.mskdtinicialU.ConsiderNullAsZero = False
        Me.mskdtinicialU.DataType = SUControls.SUMaskDataType.DATA
        Me.mskdtinicialU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtinicialU.HelpContextID = 11
        Me.mskdtinicialU.KeyPreview = True
        Me.mskdtinicialU.Location = New System.Drawing.Point(96, 36)
        Me.mskdtinicialU.Mask = "DD/MM/YYYY"
        Me.mskdtinicialU.Name = "mskdtinicialU"
        Me.mskdtinicialU.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskdtinicialU.Size = New System.Drawing.Size(149, 20)
        Me.mskdtinicialU.TabIndex = 13
        '
        'mskdtfinalU
        '
        Me.mskdtfinalU.Caption = "Data Final:"
        Me.mskdtfinalU.ConsiderNullAsZero = False
        Me.mskdtfinalU.DataType = SUControls.SUMaskDataType.DATA
        Me.mskdtfinalU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtfinalU.HelpContextID = 10
        Me.mskdtfinalU.KeyPreview = True
        Me.mskdtfinalU.Location = New System.Drawing.Point(264, 36)
        Me.mskdtfinalU.Mask = "DD/MM/YYYY"
        Me.mskdtfinalU.Name = "mskdtfinalU"
        Me.mskdtfinalU.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal_Both
        Me.mskdtfinalU.Size = New System.Drawing.Size(145, 20)
        Me.mskdtfinalU.TabIndex = 15
        '
        'frmConsultaLogCampoBoletim
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 360)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picPrincipal)
        Me.HelpContextID = 491000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(54, 100)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaLogCampoBoletim"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico de Acesso Campo"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        CType(Me.mskcdcampoboletim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipocadastro1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.tgrData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtinicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtfinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        CType(Me.tgrUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdusuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtinicialU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtfinalU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents mskcdcampoboletim As SUControls.SUMask
    Public WithEvents mskcdtipocadastro1 As SUControls.SUMask
    Public WithEvents tgrCampo As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents tgrData As SUControls.SUGrid
    Public WithEvents mskdtinicial As SUControls.SUMask
    Public WithEvents mskdtfinal As SUControls.SUMask
    Public WithEvents picPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents panPagina3 As SUControls.SUPictureBox
    Public WithEvents tgrUsuario As SUControls.SUGrid
    Public WithEvents mskcdusuario As SUControls.SUMask
    Public WithEvents mskdtinicialU As SUControls.SUMask
    Public WithEvents mskdtfinalU As SUControls.SUMask
End Class
