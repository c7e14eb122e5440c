Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmite
    Inherits frmBase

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

    Private components As System.ComponentModel.IContainer
    
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmite))
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkResultado = New SUControls.SUCheckBox()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picDados = New SUControls.SUPictureBox()
        Me.fraEmissao = New SUControls.SUFrame()
        Me.msknrVias = New SUControls.SUMask()
        Me.txtDsObservacao = New SUControls.SUMask()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.fraControle = New SUControls.SUFrame()
        Me.optAtualiza = New SUControls.SUOptionButton()
        Me.optSimula = New SUControls.SUOptionButton()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picFaixa = New SUControls.SUPictureBox()
        Me.trgmatricula = New SUControls.SUGrid()
        Me.mskDtEmissaoAte = New SUControls.SUMask()
        Me.chkReimpressao = New SUControls.SUCheckBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.mskDtEmissao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picTabs.SuspendLayout
        Me.picTabs_TabPage0.SuspendLayout
        CType(Me.picDados,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picDados.SuspendLayout
        Me.fraEmissao.SuspendLayout
        CType(Me.msknrVias,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtDsObservacao,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskCdTexto,System.ComponentModel.ISupportInitialize).BeginInit
        Me.fraControle.SuspendLayout
        Me.picTabs_TabPage1.SuspendLayout
        CType(Me.picFaixa,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picFaixa.SuspendLayout
        CType(Me.trgmatricula,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskDtEmissaoAte,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskdtCompetencia,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskDtEmissao,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'chkResultado
        '
        Me.chkResultado.BackColor = System.Drawing.SystemColors.Control
        Me.chkResultado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkResultado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResultado.Location = New System.Drawing.Point(104, 111)
        Me.chkResultado.Name = "chkResultado"
        Me.chkResultado.Size = New System.Drawing.Size(192, 18)
        Me.chkResultado.TabIndex = 10
        Me.chkResultado.Text = "Imprime o Resultado dos E&xames:"
        Me.chkResultado.UseVisualStyleBackColor = false
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 128)
        Me.picTabs.Multiline = true
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = true
        Me.picTabs.Size = New System.Drawing.Size(613, 251)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0,Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 19
        Me.picTabs.TabMaxWidth = 0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picDados)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(605, 223)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Emissão"
        '
        'picDados
        '
        Me.picDados.BackColor = System.Drawing.SystemColors.Control
        Me.picDados.BorderStyle = CType(0,VBLibrary.VB6BorderStyleConstants)
        Me.picDados.Controls.Add(Me.fraEmissao)
        Me.picDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picDados.ForeColor = System.Drawing.SystemColors.Control
        Me.picDados.Location = New System.Drawing.Point(4, 4)
        Me.picDados.Name = "picDados"
        Me.picDados.Size = New System.Drawing.Size(602, 218)
        Me.picDados.TabIndex = 11
        '
        'fraEmissao
        '
        Me.fraEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmissao.Controls.Add(Me.msknrVias)
        Me.fraEmissao.Controls.Add(Me.txtDsObservacao)
        Me.fraEmissao.Controls.Add(Me.mskCdTexto)
        Me.fraEmissao.Controls.Add(Me.fraControle)
        Me.fraEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmissao.Location = New System.Drawing.Point(16, 14)
        Me.fraEmissao.Name = "fraEmissao"
        Me.fraEmissao.Size = New System.Drawing.Size(577, 201)
        Me.fraEmissao.TabIndex = 4
        Me.fraEmissao.TabStop = false
        '
        'msknrVias
        '
        Me.msknrVias.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrVias.Caption = "Número de Vias:"
        Me.msknrVias.ConsiderNullAsZero = false
        Me.msknrVias.DataType = SUControls.SUMaskDataType.[Integer]
        Me.msknrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.msknrVias.KeyPreview = true
        Me.msknrVias.Location = New System.Drawing.Point(66, 12)
        Me.msknrVias.Mask = "#"
        Me.msknrVias.Name = "msknrVias"
        Me.msknrVias.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.msknrVias.Size = New System.Drawing.Size(107, 20)
        Me.msknrVias.TabIndex = 4
        '
        'txtDsObservacao
        '
        Me.txtDsObservacao.Caption = "Observação:"
        Me.txtDsObservacao.ConsiderNullAsZero = false
        Me.txtDsObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtDsObservacao.KeyPreview = true
        Me.txtDsObservacao.Location = New System.Drawing.Point(81, 79)
        Me.txtDsObservacao.MaxLength = 768
        Me.txtDsObservacao.MultiLine = true
        Me.txtDsObservacao.Name = "txtDsObservacao"
        Me.txtDsObservacao.Size = New System.Drawing.Size(445, 69)
        Me.txtDsObservacao.TabIndex = 6
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTexto.Caption = "Texto de Responsabilidade:"
        Me.mskCdTexto.ConsiderNullAsZero = false
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskCdTexto.DescriptionLength = 25
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskCdTexto.HelpButton = true
        Me.mskCdTexto.KeyPreview = true
        Me.mskCdTexto.Location = New System.Drawing.Point(14, 45)
        Me.mskCdTexto.Mask = "###"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskCdTexto.Size = New System.Drawing.Size(480, 20)
        Me.mskCdTexto.TabIndex = 5
        '
        'fraControle
        '
        Me.fraControle.BackColor = System.Drawing.SystemColors.Control
        Me.fraControle.Controls.Add(Me.optAtualiza)
        Me.fraControle.Controls.Add(Me.optSimula)
        Me.fraControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraControle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraControle.Location = New System.Drawing.Point(152, 164)
        Me.fraControle.Name = "fraControle"
        Me.fraControle.Size = New System.Drawing.Size(377, 33)
        Me.fraControle.TabIndex = 7
        Me.fraControle.TabStop = false
        Me.fraControle.Text = "Controle de Emissão"
        '
        'optAtualiza
        '
        Me.optAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.optAtualiza.Enabled = false
        Me.optAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAtualiza.Location = New System.Drawing.Point(208, 12)
        Me.optAtualiza.Name = "optAtualiza"
        Me.optAtualiza.Size = New System.Drawing.Size(79, 18)
        Me.optAtualiza.TabIndex = 8
        Me.optAtualiza.TabStop = true
        Me.optAtualiza.Text = "A&tualiza"
        Me.optAtualiza.UseVisualStyleBackColor = false
        '
        'optSimula
        '
        Me.optSimula.BackColor = System.Drawing.SystemColors.Control
        Me.optSimula.Enabled = false
        Me.optSimula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optSimula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimula.Location = New System.Drawing.Point(88, 12)
        Me.optSimula.Name = "optSimula"
        Me.optSimula.Size = New System.Drawing.Size(91, 18)
        Me.optSimula.TabIndex = 7
        Me.optSimula.TabStop = true
        Me.optSimula.Text = "Si&mula"
        Me.optSimula.UseVisualStyleBackColor = false
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picFaixa)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(605, 223)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Reimpressão"
        '
        'picFaixa
        '
        Me.picFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.picFaixa.BorderStyle = CType(0,VBLibrary.VB6BorderStyleConstants)
        Me.picFaixa.Controls.Add(Me.trgmatricula)
        Me.picFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picFaixa.ForeColor = System.Drawing.SystemColors.Control
        Me.picFaixa.Location = New System.Drawing.Point(4, 4)
        Me.picFaixa.Name = "picFaixa"
        Me.picFaixa.ScaleHeight = 3224.721!
        Me.picFaixa.ScaleMode = CType(0,VBLibrary.VBRUN.ScaleModeConstants)
        Me.picFaixa.ScaleWidth = 9031.48!
        Me.picFaixa.Size = New System.Drawing.Size(602, 217)
        Me.picFaixa.TabIndex = 9
        '
        'trgmatricula
        '
        Me.trgmatricula.AutoRedraw = true
        Me.trgmatricula.Editable = true
        Me.trgmatricula.FillStyle = CType(0,VBLibrary.VBRUN.FillStyleConstants)
        Me.trgmatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.trgmatricula.KeyPreview = true
        SuGridColumn22.Header = "Número do PPP"
        SuGridColumn22.Length = 0
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 13
        SuGridColumn22.ZeroIsValid = false
        SuGridColumn23.Header = "Competência"
        SuGridColumn23.Length = 0
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.Width = 11
        SuGridColumn23.ZeroIsValid = false
        SuGridColumn24.Header = "Emissão"
        SuGridColumn24.Length = 0
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn24.VListStyle = 0
        SuGridColumn24.Width = 10
        SuGridColumn24.ZeroIsValid = false
        SuGridColumn25.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn25.Header = "Matrícula"
        SuGridColumn25.Length = 0
        SuGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn25.VListStyle = 0
        SuGridColumn25.Width = 10
        SuGridColumn25.ZeroIsValid = false
        SuGridColumn26.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn26.Header = "Cont."
        SuGridColumn26.Length = 2
        SuGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn26.VListStyle = 0
        SuGridColumn26.Width = 5
        SuGridColumn26.ZeroIsValid = false
        SuGridColumn27.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn27.Header = "Nome"
        SuGridColumn27.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn27.Length = 0
        SuGridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn27.VListStyle = 0
        SuGridColumn27.Width = 25
        SuGridColumn27.ZeroIsValid = false
        SuGridColumn28.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn28.DataType = SUControls.SUGridColumnDataType.[Integer]
        SuGridColumn28.Editable = true
        SuGridColumn28.Header = "Reimprimir"
        SuGridColumn28.LeaveIfEmpty = true
        SuGridColumn28.LeaveIfZero = true
        SuGridColumn28.Length = 0
        SuGridColumn28.Mask = "###"
        SuGridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "Não"
        SuGridVListItem2.Data = "S"
        SuGridVListItem2.Text = "Sim"
        SuGridColumn28.VList.Add(SuGridVListItem1)
        SuGridColumn28.VList.Add(SuGridVListItem2)
        SuGridColumn28.VListCycle = true
        SuGridColumn28.VListDefault = 1
        SuGridColumn28.VListStyle = 81
        SuGridColumn28.VListTranslate = true
        SuGridColumn28.VListType = SUControls.SUGridVListType.SingleCharacter
        SuGridColumn28.Width = 10
        SuGridColumn28.ZeroIsValid = false
        SuGridLayout1.Columns.Add(SuGridColumn22)
        SuGridLayout1.Columns.Add(SuGridColumn23)
        SuGridLayout1.Columns.Add(SuGridColumn24)
        SuGridLayout1.Columns.Add(SuGridColumn25)
        SuGridLayout1.Columns.Add(SuGridColumn26)
        SuGridLayout1.Columns.Add(SuGridColumn27)
        SuGridLayout1.Columns.Add(SuGridColumn28)
        Me.trgmatricula.Layouts.Add(SuGridLayout1)
        Me.trgmatricula.LineInsertType = SUControls.SUGridLineInsertType.AfterRecord
        Me.trgmatricula.Location = New System.Drawing.Point(4, 0)
        Me.trgmatricula.Name = "trgmatricula"
        Me.trgmatricula.RemoveEmptyRowOnExit = true
        Me.trgmatricula.Size = New System.Drawing.Size(597, 196)
        Me.trgmatricula.TabIndex = 9
        '
        'mskDtEmissaoAte
        '
        Me.mskDtEmissaoAte.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskDtEmissaoAte.Caption = "Até:"
        Me.mskDtEmissaoAte.ConsiderNullAsZero = false
        Me.mskDtEmissaoAte.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtEmissaoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDtEmissaoAte.KeyPreview = true
        Me.mskDtEmissaoAte.Location = New System.Drawing.Point(378, 87)
        Me.mskDtEmissaoAte.Mask = "DD/MM/YYYY"
        Me.mskDtEmissaoAte.Name = "mskDtEmissaoAte"
        Me.mskDtEmissaoAte.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskDtEmissaoAte.Size = New System.Drawing.Size(111, 20)
        Me.mskDtEmissaoAte.TabIndex = 3
        Me.mskDtEmissaoAte.Visible = false
        '
        'chkReimpressao
        '
        Me.chkReimpressao.BackColor = System.Drawing.SystemColors.Control
        Me.chkReimpressao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReimpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkReimpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReimpressao.Location = New System.Drawing.Point(199, 42)
        Me.chkReimpressao.Name = "chkReimpressao"
        Me.chkReimpressao.Size = New System.Drawing.Size(97, 18)
        Me.chkReimpressao.TabIndex = 0
        Me.chkReimpressao.Text = "Reimpressã&o:"
        Me.chkReimpressao.UseVisualStyleBackColor = false
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = false
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskdtCompetencia.Enabled = false
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskdtCompetencia.KeyPreview = true
        Me.mskdtCompetencia.Location = New System.Drawing.Point(197, 63)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskdtCompetencia.Size = New System.Drawing.Size(135, 20)
        Me.mskdtCompetencia.TabIndex = 1
        '
        'mskDtEmissao
        '
        Me.mskDtEmissao.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskDtEmissao.Caption = "Data de Emissão:"
        Me.mskDtEmissao.ConsiderNullAsZero = false
        Me.mskDtEmissao.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDtEmissao.HelpButton = true
        Me.mskDtEmissao.KeyPreview = true
        Me.mskDtEmissao.Location = New System.Drawing.Point(181, 87)
        Me.mskDtEmissao.Mask = "DD/MM/YYYY"
        Me.mskDtEmissao.Name = "mskDtEmissao"
        Me.mskDtEmissao.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskDtEmissao.Size = New System.Drawing.Size(194, 20)
        Me.mskDtEmissao.TabIndex = 2
        Me.mskDtEmissao.Version = SUControls.SUMaskButton.Calendar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1,VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton5.AccessKey = "G"
        SuButtonBarButton5.[Default] = true
        SuButtonBarButton5.Text = "Grava"
        SuButtonBarButton6.AccessKey = "I"
        SuButtonBarButton6.[Default] = true
        SuButtonBarButton6.Enabled = false
        SuButtonBarButton6.Text = "Imprime"
        SuButtonBarButton7.AccessKey = "S"
        SuButtonBarButton7.Enabled = false
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"),System.Drawing.Image)
        SuButtonBarButton7.Text = "Seleciona"
        SuButtonBarButton8.AccessKey = "L"
        SuButtonBarButton8.CausesValidation = false
        SuButtonBarButton8.[Default] = true
        SuButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(621, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'frmEmite
        '
        Me.BorderStyle = CType(1,VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(621, 384)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkResultado)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.mskDtEmissaoAte)
        Me.Controls.Add(Me.chkReimpressao)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.mskDtEmissao)
        Me.HelpContextID = 14010
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(168, 211)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmEmite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão PPP"
        CType(Me.picTabs,System.ComponentModel.ISupportInitialize).EndInit
        Me.picTabs.ResumeLayout(false)
        Me.picTabs_TabPage0.ResumeLayout(false)
        CType(Me.picDados,System.ComponentModel.ISupportInitialize).EndInit
        Me.picDados.ResumeLayout(false)
        Me.fraEmissao.ResumeLayout(false)
        CType(Me.msknrVias,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDsObservacao,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskCdTexto,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraControle.ResumeLayout(false)
        Me.picTabs_TabPage1.ResumeLayout(false)
        CType(Me.picFaixa,System.ComponentModel.ISupportInitialize).EndInit
        Me.picFaixa.ResumeLayout(false)
        CType(Me.trgmatricula,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDtEmissaoAte,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskdtCompetencia,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDtEmissao,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub
    Public WithEvents chkResultado As SUControls.SUCheckBox
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picDados As SUControls.SUPictureBox
    Public WithEvents fraEmissao As SUControls.SUFrame
    Public WithEvents msknrVias As SUControls.SUMask
    Public WithEvents txtDsObservacao As SUControls.SUMask
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents fraControle As SUControls.SUFrame
    Public WithEvents optAtualiza As SUControls.SUOptionButton
    Public WithEvents optSimula As SUControls.SUOptionButton
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picFaixa As SUControls.SUPictureBox
    Public WithEvents trgmatricula As SUControls.SUGrid
    Public WithEvents mskDtEmissaoAte As SUControls.SUMask
    Public WithEvents chkReimpressao As SUControls.SUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents mskDtEmissao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
