<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCronograma
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
    'Não  o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.TabPrincipal = New SUControls.SUTab()
        Me.TabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picPaginaDespesa = New SUControls.SUPictureBox()
        Me.trgDespesa = New SUControls.SUGrid()
        Me.Label1 = New SUControls.SULabel()
        Me.lblTotalEstimadoProcesso = New SUControls.SULabel()
        Me.TabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picPaginaCronograma = New SUControls.SUPictureBox()
        Me.trgCronograma = New SUControls.SUGrid()
        Me.mskNumMesesRateio = New SUControls.SUMask()
        Me.lblTotal = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblDisponivelAno = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblValorEstimadoDespesa = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrRequisicao = New SUControls.SUMask()
        Me.mskdtAnoRequisicao = New SUControls.SUMask()
        Me.ucPainelProcesso = New Torravo.AS.asPainelProcesso()
        Me.panDespesa = New System.Windows.Forms.Panel()
        Me.lblAplicacao = New SUControls.SULabel()
        Me.lblFonteRecurso = New SUControls.SULabel()
        Me.lblDespesa = New SUControls.SULabel()
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal.SuspendLayout()
        Me.TabPrincipal_TabPage0.SuspendLayout()
        CType(Me.picPaginaDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPaginaDespesa.SuspendLayout()
        CType(Me.trgDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal_TabPage1.SuspendLayout()
        CType(Me.picPaginaCronograma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPaginaCronograma.SuspendLayout()
        CType(Me.trgCronograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumMesesRateio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrRequisicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAnoRequisicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDespesa.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPrincipal
        '
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage0)
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage1)
        Me.TabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.TabPrincipal.Location = New System.Drawing.Point(4, 116)
        Me.TabPrincipal.Multiline = True
        Me.TabPrincipal.Name = "TabPrincipal"
        Me.TabPrincipal.SelectedIndex = 0
        Me.TabPrincipal.ShowToolTips = True
        Me.TabPrincipal.Size = New System.Drawing.Size(717, 301)
        Me.TabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabPrincipal.Tab = CType(0, Short)
        Me.TabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabPrincipal.TabIndex = 7
        Me.TabPrincipal.TabMaxWidth = 0!
        '
        'TabPrincipal_TabPage0
        '
        Me.TabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage0.Controls.Add(Me.picPaginaDespesa)
        Me.TabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.TabPrincipal_TabPage0.Name = "TabPrincipal_TabPage0"
        Me.TabPrincipal_TabPage0.Size = New System.Drawing.Size(709, 273)
        Me.TabPrincipal_TabPage0.TabIndex = 0
        Me.TabPrincipal_TabPage0.Text = "Despesa"
        '
        'picPaginaDespesa
        '
        Me.picPaginaDespesa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picPaginaDespesa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picPaginaDespesa.Controls.Add(Me.trgDespesa)
        Me.picPaginaDespesa.Controls.Add(Me.Label1)
        Me.picPaginaDespesa.Controls.Add(Me.lblTotalEstimadoProcesso)
        Me.picPaginaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPaginaDespesa.ForeColor = System.Drawing.SystemColors.Control
        Me.picPaginaDespesa.Location = New System.Drawing.Point(12, 8)
        Me.picPaginaDespesa.Name = "picPaginaDespesa"
        Me.picPaginaDespesa.Size = New System.Drawing.Size(695, 261)
        Me.picPaginaDespesa.TabIndex = 8
        '
        'trgDespesa
        '
        Me.trgDespesa.AutoRedraw = True
        Me.trgDespesa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDespesa.HelpContextID = 510
        Me.trgDespesa.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Despesa"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 9
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Fonte de Recurso"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 16
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Aplicação"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 12
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Disponível no Ano"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn4.Length = 12
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 18
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn5.Header = "Valor Reservado na Req."
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn5.Length = 12
        SuGridColumn5.Mask = "###,###,###,##0.00"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn5.Visible = False
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 23
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn6.Header = "Valor Estimado para a Despesa"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn6.Length = 10
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 29
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        Me.trgDespesa.Layouts.Add(SuGridLayout1)
        Me.trgDespesa.LineInsertType = SUControls.SUGridLineInsertType.sgAftertab
        Me.trgDespesa.Location = New System.Drawing.Point(8, 20)
        Me.trgDespesa.Name = "trgDespesa"
        Me.trgDespesa.RemoveEmptyRowOnExit = True
        Me.trgDespesa.Size = New System.Drawing.Size(681, 196)
        Me.trgDespesa.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(354, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 17)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Total Estimado para o Processo: "
        '
        'lblTotalEstimadoProcesso
        '
        Me.lblTotalEstimadoProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalEstimadoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalEstimadoProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalEstimadoProcesso.Location = New System.Drawing.Point(520, 224)
        Me.lblTotalEstimadoProcesso.Name = "lblTotalEstimadoProcesso"
        Me.lblTotalEstimadoProcesso.Size = New System.Drawing.Size(169, 17)
        Me.lblTotalEstimadoProcesso.TabIndex = 16
        Me.lblTotalEstimadoProcesso.Text = "0,00"
        Me.lblTotalEstimadoProcesso.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPrincipal_TabPage1
        '
        Me.TabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage1.Controls.Add(Me.picPaginaCronograma)
        Me.TabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPrincipal_TabPage1.Name = "TabPrincipal_TabPage1"
        Me.TabPrincipal_TabPage1.Size = New System.Drawing.Size(709, 273)
        Me.TabPrincipal_TabPage1.TabIndex = 1
        Me.TabPrincipal_TabPage1.Text = "Cronograma"
        '
        'picPaginaCronograma
        '
        Me.picPaginaCronograma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picPaginaCronograma.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picPaginaCronograma.Controls.Add(Me.trgCronograma)
        Me.picPaginaCronograma.Controls.Add(Me.mskNumMesesRateio)
        Me.picPaginaCronograma.Controls.Add(Me.lblTotal)
        Me.picPaginaCronograma.Controls.Add(Me.Label4)
        Me.picPaginaCronograma.Controls.Add(Me.lblDisponivelAno)
        Me.picPaginaCronograma.Controls.Add(Me.Label3)
        Me.picPaginaCronograma.Controls.Add(Me.lblValorEstimadoDespesa)
        Me.picPaginaCronograma.Controls.Add(Me.Label2)
        Me.picPaginaCronograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPaginaCronograma.ForeColor = System.Drawing.SystemColors.Control
        Me.picPaginaCronograma.Location = New System.Drawing.Point(8, 8)
        Me.picPaginaCronograma.Name = "picPaginaCronograma"
        Me.picPaginaCronograma.Size = New System.Drawing.Size(703, 261)
        Me.picPaginaCronograma.TabIndex = 10
        '
        'trgCronograma
        '
        Me.trgCronograma.AutoRedraw = True
        Me.trgCronograma.Editable = True
        Me.trgCronograma.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCronograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCronograma.HelpContextID = 520
        Me.trgCronograma.KeyPreview = True
        SuGridColumn7.Header = "Mês"
        SuGridColumn7.Length = 10
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 5
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn8.Header = "Disponível no Mês"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 20
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.sgCurrency
        SuGridColumn9.Header = "Disponível até o Mês"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "###,###,###,##0.00"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 22
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn10.Header = "Observação"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn10.Length = 0
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn10.Visible = False
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 30
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.sgCurrency
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Valor Estimado por Mês"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.DT_LEFT
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "###,###,###,##0.00"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        Me.trgCronograma.Layouts.Add(SuGridLayout2)
        Me.trgCronograma.LineInsertType = SUControls.SUGridLineInsertType.sgAftertab
        Me.trgCronograma.Location = New System.Drawing.Point(8, 28)
        Me.trgCronograma.Name = "trgCronograma"
        Me.trgCronograma.RemoveEmptyRowOnExit = True
        Me.trgCronograma.Size = New System.Drawing.Size(689, 196)
        Me.trgCronograma.TabIndex = 12
        '
        'mskNumMesesRateio
        '
        Me.mskNumMesesRateio.Alignment = SUControls.SUMaskAlignment.DT_LEFT
        Me.mskNumMesesRateio.Caption = "Número de Meses para Rateio:"
        Me.mskNumMesesRateio.ConsiderNullAsZero = False
        Me.mskNumMesesRateio.DataType = SUControls.SUMaskDataType.sgTexto
        Me.mskNumMesesRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumMesesRateio.HelpContextID = 3
        Me.mskNumMesesRateio.KeyPreview = True
        Me.mskNumMesesRateio.Location = New System.Drawing.Point(8, 4)
        Me.mskNumMesesRateio.Mask = "##"
        Me.mskNumMesesRateio.Name = "mskNumMesesRateio"
        Me.mskNumMesesRateio.Scrollbars = SUControls.SUMaskScrollbars.sgNone
        Me.mskNumMesesRateio.Size = New System.Drawing.Size(186, 20)
        Me.mskNumMesesRateio.TabIndex = 11
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(552, 232)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(145, 17)
        Me.lblTotal.TabIndex = 23
        Me.lblTotal.Text = "0,00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(520, 232)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 17)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Total:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDisponivelAno
        '
        Me.lblDisponivelAno.BackColor = System.Drawing.SystemColors.Control
        Me.lblDisponivelAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisponivelAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDisponivelAno.Location = New System.Drawing.Point(109, 232)
        Me.lblDisponivelAno.Name = "lblDisponivelAno"
        Me.lblDisponivelAno.Size = New System.Drawing.Size(105, 17)
        Me.lblDisponivelAno.TabIndex = 21
        Me.lblDisponivelAno.Text = "0,00"
        Me.lblDisponivelAno.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(5, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 17)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Disponível no Ano:"
        '
        'lblValorEstimadoDespesa
        '
        Me.lblValorEstimadoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorEstimadoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorEstimadoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorEstimadoDespesa.Location = New System.Drawing.Point(559, 8)
        Me.lblValorEstimadoDespesa.Name = "lblValorEstimadoDespesa"
        Me.lblValorEstimadoDespesa.Size = New System.Drawing.Size(139, 17)
        Me.lblValorEstimadoDespesa.TabIndex = 19
        Me.lblValorEstimadoDespesa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(400, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(158, 17)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Valor Estimado para a Despesa:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(727, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'msknrRequisicao
        '
        Me.msknrRequisicao.Alignment = SUControls.SUMaskAlignment.DT_LEFT
        Me.msknrRequisicao.Caption = "Número da Requisição:"
        Me.msknrRequisicao.ConsiderNullAsZero = False
        Me.msknrRequisicao.DataType = SUControls.SUMaskDataType.sgTexto
        Me.msknrRequisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrRequisicao.HelpContextID = 3
        Me.msknrRequisicao.KeyPreview = True
        Me.msknrRequisicao.Location = New System.Drawing.Point(8, 84)
        Me.msknrRequisicao.Mask = "#######"
        Me.msknrRequisicao.Name = "msknrRequisicao"
        Me.msknrRequisicao.Scrollbars = SUControls.SUMaskScrollbars.sgNone
        Me.msknrRequisicao.Size = New System.Drawing.Size(194, 20)
        Me.msknrRequisicao.TabIndex = 4
        '
        'mskdtAnoRequisicao
        '
        Me.mskdtAnoRequisicao.AutomaticDateEntry = True
        Me.mskdtAnoRequisicao.Caption = "Ano da Requisição:"
        Me.mskdtAnoRequisicao.ConsiderNullAsZero = False
        Me.mskdtAnoRequisicao.DataType = SUControls.SUMaskDataType.sgData
        Me.mskdtAnoRequisicao.Enabled = False
        Me.mskdtAnoRequisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAnoRequisicao.HelpContextID = 2
        Me.mskdtAnoRequisicao.KeyPreview = True
        Me.mskdtAnoRequisicao.Location = New System.Drawing.Point(24, 59)
        Me.mskdtAnoRequisicao.Mask = "YYYY"
        Me.mskdtAnoRequisicao.Name = "mskdtAnoRequisicao"
        Me.mskdtAnoRequisicao.Scrollbars = SUControls.SUMaskScrollbars.sgNone
        Me.mskdtAnoRequisicao.Size = New System.Drawing.Size(139, 20)
        Me.mskdtAnoRequisicao.TabIndex = 3
        '
        'ucPainelProcesso
        '
        Me.ucPainelProcesso.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.ucPainelProcesso.AutoRedraw = True
        Me.ucPainelProcesso.BackColor = System.Drawing.Color.White
        Me.ucPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucPainelProcesso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.ucPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucPainelProcesso.Location = New System.Drawing.Point(0, 39)
        Me.ucPainelProcesso.Name = "ucPainelProcesso"
        Me.ucPainelProcesso.Size = New System.Drawing.Size(727, 23)
        Me.ucPainelProcesso.TabIndex = 16
        '
        'panDespesa
        '
        Me.panDespesa.Controls.Add(Me.lblAplicacao)
        Me.panDespesa.Controls.Add(Me.lblFonteRecurso)
        Me.panDespesa.Controls.Add(Me.lblDespesa)
        Me.panDespesa.Location = New System.Drawing.Point(553, 64)
        Me.panDespesa.Name = "panDespesa"
        Me.panDespesa.Size = New System.Drawing.Size(161, 70)
        Me.panDespesa.TabIndex = 17
        '
        'lblAplicacao
        '
        Me.lblAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAplicacao.Location = New System.Drawing.Point(39, 42)
        Me.lblAplicacao.Name = "lblAplicacao"
        Me.lblAplicacao.Size = New System.Drawing.Size(107, 17)
        Me.lblAplicacao.TabIndex = 18
        Me.lblAplicacao.Text = "Aplicação: 999999999"
        '
        'lblFonteRecurso
        '
        Me.lblFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.lblFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso.Location = New System.Drawing.Point(1, 26)
        Me.lblFonteRecurso.Name = "lblFonteRecurso"
        Me.lblFonteRecurso.Size = New System.Drawing.Size(145, 17)
        Me.lblFonteRecurso.TabIndex = 17
        Me.lblFonteRecurso.Text = "Fonte de Recurso: 999999999"
        '
        'lblDespesa
        '
        Me.lblDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa.Location = New System.Drawing.Point(44, 10)
        Me.lblDespesa.Name = "lblDespesa"
        Me.lblDespesa.Size = New System.Drawing.Size(89, 17)
        Me.lblDespesa.TabIndex = 16
        Me.lblDespesa.Text = "Despesa: 99999"
        '
        'frmCronograma
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(727, 411)
        Me.Controls.Add(Me.panDespesa)
        Me.Controls.Add(Me.ucPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.TabPrincipal)
        Me.Controls.Add(Me.msknrRequisicao)
        Me.Controls.Add(Me.mskdtAnoRequisicao)
        Me.HelpContextID = 542500000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(343, 264)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCronograma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cronograma de Desembolso"
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal.ResumeLayout(False)
        Me.TabPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.picPaginaDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPaginaDespesa.ResumeLayout(False)
        CType(Me.trgDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.picPaginaCronograma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPaginaCronograma.ResumeLayout(False)
        CType(Me.trgCronograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumMesesRateio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrRequisicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAnoRequisicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDespesa.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents TabPrincipal As SUControls.SUTab
    Public WithEvents TabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picPaginaDespesa As SUControls.SUPictureBox
    Public WithEvents trgDespesa As SUControls.SUGrid
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblTotalEstimadoProcesso As SUControls.SULabel
    Public WithEvents TabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picPaginaCronograma As SUControls.SUPictureBox
    Public WithEvents trgCronograma As SUControls.SUGrid
    Public WithEvents mskNumMesesRateio As SUControls.SUMask
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblDisponivelAno As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblValorEstimadoDespesa As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrRequisicao As SUControls.SUMask
    Public WithEvents mskdtAnoRequisicao As SUControls.SUMask
    Public WithEvents ucPainelProcesso As Torravo.AS.asPainelProcesso
    Friend WithEvents panDespesa As System.Windows.Forms.Panel
    Public WithEvents lblAplicacao As SUControls.SULabel
    Public WithEvents lblFonteRecurso As SUControls.SULabel
    Public WithEvents lblDespesa As SUControls.SULabel
End Class
