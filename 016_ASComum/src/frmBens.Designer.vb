<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBens
    Inherits SUControls.SUForm
    Implements SULibrary.ISUFormControlado(Of clrBens)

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBens))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdFecha = New SUControls.SUFocusButton()
        Me.trgHistorico = New SUControls.SUGrid()
        Me.chkInBloqueado = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdProduto = New SUControls.SUMask()
        Me.TabPrincipal = New SUControls.SUTab()
        Me.TabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picDadosMaterial = New SUControls.SUPictureBox()
        Me.txtdsProduto = New SUControls.SUMask()
        Me.txtdaProduto = New SUControls.SUMask()
        Me.mskcdClasseReduzido = New SUControls.SUMask()
        Me.mskcdUnidadeMedida = New SUControls.SUMask()
        Me.trgLocalizacao = New SUControls.SUGrid()
        Me.lbldsClassificacao = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.TabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picDocumentos = New SUControls.SUPictureBox()
        Me.cmdVisualizaDocBanco = New SUControls.SUCommandButton()
        Me.cmdVisualizaDoc = New SUControls.SUCommandButton()
        Me.cmbTpFormato = New SUControls.SUComboBox()
        Me.mskdsDocumento = New SUControls.SUMask()
        Me.mskcamArquivo = New SUControls.SUMask()
        Me.mskdtDocumento = New SUControls.SUMask()
        Me.mskNrSequencia = New SUControls.SUMask()
        Me.trgSequencias = New SUControls.SUGrid()
        Me.lblFmtArq = New SUControls.SULabel()
        Me.TabPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtdsCaracteristica = New SUControls.SUTextBox()
        Me.TabPrincipal_TabPage3 = New System.Windows.Forms.TabPage()
        Me.mskSubFamiliaTCE = New SUControls.SUMask()
        Me.mskFamiliaTCE = New SUControls.SUMask()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal.SuspendLayout()
        Me.TabPrincipal_TabPage0.SuspendLayout()
        CType(Me.picDadosMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDadosMaterial.SuspendLayout()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLocalizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal_TabPage1.SuspendLayout()
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDocumentos.SuspendLayout()
        CType(Me.mskdsDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcamArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSequencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal_TabPage2.SuspendLayout()
        Me.TabPrincipal_TabPage3.SuspendLayout()
        CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFecha
        '
        Me.cmdFecha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFecha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFecha.Image = CType(resources.GetObject("cmdFecha.Image"), System.Drawing.Image)
        Me.cmdFecha.Location = New System.Drawing.Point(552, 48)
        Me.cmdFecha.Name = "cmdFecha"
        Me.cmdFecha.Picture = CType(resources.GetObject("cmdFecha.Picture"), System.Drawing.Image)
        Me.cmdFecha.Size = New System.Drawing.Size(9, 10)
        Me.cmdFecha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFecha.TabIndex = 3
        Me.cmdFecha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFecha.UseVisualStyleBackColor = False
        Me.cmdFecha.Visible = False
        '
        'trgHistorico
        '
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.Header = "Histório de Alteração"
        Me.trgHistorico.HelpContextID = 510
        Me.trgHistorico.KeyPreview = True
        SuGridColumn1.Header = "Data de Alt."
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridVListItem1.Data = "S"
        SuGridVListItem1.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn2.Field = "nrItem"
        SuGridColumn2.Header = "Sequência"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn2.Length = 7
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn2.Width = 9
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn3.Field = "daItem"
        SuGridColumn3.Header = "Unid. de Medida"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn3.Length = 35
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.suDataTypeNumeric
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "########.00"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridVListItem2.Data = "N 8,2"
        SuGridVListItem2.Text = "N 8,2"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridColumn4.VList.Add(SuGridVListItem2)
        SuGridColumn4.VList.Add(SuGridVListItem3)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn4.Width = 50
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgHistorico.Layouts.Add(SuGridLayout1)
        Me.trgHistorico.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertAPPEND
        Me.trgHistorico.Location = New System.Drawing.Point(581, 47)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.RemoveEmptyRowOnExit = True
        Me.trgHistorico.Size = New System.Drawing.Size(597, 383)
        Me.trgHistorico.TabIndex = 5
        Me.trgHistorico.Visible = False
        '
        'chkInBloqueado
        '
        Me.chkInBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkInBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInBloqueado.Location = New System.Drawing.Point(400, 45)
        Me.chkInBloqueado.Name = "chkInBloqueado"
        Me.chkInBloqueado.Size = New System.Drawing.Size(83, 18)
        Me.chkInBloqueado.TabIndex = 2
        Me.chkInBloqueado.Text = "Bloqueado"
        Me.chkInBloqueado.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton5.AccessKey = "H"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Histórico"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(597, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Caption = "Código:"
        Me.mskcdProduto.ConsiderNullAsZero = False
        Me.mskcdProduto.DataType = SUControls.SUMaskDataType.suCodigo
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.HelpContextID = 1
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(76, 43)
        Me.mskcdProduto.Mask = "######"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskcdProduto.Size = New System.Drawing.Size(121, 20)
        Me.mskcdProduto.TabIndex = 1
        '
        'TabPrincipal
        '
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage0)
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage1)
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage2)
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage3)
        Me.TabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal.ItemSize = New System.Drawing.Size(62, 0)
        Me.TabPrincipal.Location = New System.Drawing.Point(8, 72)
        Me.TabPrincipal.Multiline = True
        Me.TabPrincipal.Name = "TabPrincipal"
        Me.TabPrincipal.SelectedIndex = 0
        Me.TabPrincipal.ShowToolTips = True
        Me.TabPrincipal.Size = New System.Drawing.Size(585, 337)
        Me.TabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabPrincipal.Tab = 0
        Me.TabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabPrincipal.TabIndex = 4
        Me.TabPrincipal.TabMaxWidth = 0!
        '
        'TabPrincipal_TabPage0
        '
        Me.TabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage0.Controls.Add(Me.picDadosMaterial)
        Me.TabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.TabPrincipal_TabPage0.Name = "TabPrincipal_TabPage0"
        Me.TabPrincipal_TabPage0.Size = New System.Drawing.Size(577, 311)
        Me.TabPrincipal_TabPage0.TabIndex = 0
        Me.TabPrincipal_TabPage0.Text = "Dados do Material"
        '
        'picDadosMaterial
        '
        Me.picDadosMaterial.AutoRedraw = True
        Me.picDadosMaterial.BackColor = System.Drawing.SystemColors.Control
        Me.picDadosMaterial.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDadosMaterial.Controls.Add(Me.txtdsProduto)
        Me.picDadosMaterial.Controls.Add(Me.txtdaProduto)
        Me.picDadosMaterial.Controls.Add(Me.mskcdClasseReduzido)
        Me.picDadosMaterial.Controls.Add(Me.mskcdUnidadeMedida)
        Me.picDadosMaterial.Controls.Add(Me.trgLocalizacao)
        Me.picDadosMaterial.Controls.Add(Me.lbldsClassificacao)
        Me.picDadosMaterial.Controls.Add(Me.Label14)
        Me.picDadosMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDadosMaterial.ForeColor = System.Drawing.SystemColors.Control
        Me.picDadosMaterial.Location = New System.Drawing.Point(5, 4)
        Me.picDadosMaterial.Name = "picDadosMaterial"
        Me.picDadosMaterial.Size = New System.Drawing.Size(553, 277)
        Me.picDadosMaterial.TabIndex = 0
        '
        'txtdsProduto
        '
        Me.txtdsProduto.Caption = "Nome:"
        Me.txtdsProduto.ConsiderNullAsZero = False
        Me.txtdsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProduto.HelpContextID = 2
        Me.txtdsProduto.KeyPreview = True
        Me.txtdsProduto.Location = New System.Drawing.Point(72, 8)
        Me.txtdsProduto.MaxLength = 700
        Me.txtdsProduto.MultiLine = True
        Me.txtdsProduto.Name = "txtdsProduto"
        Me.txtdsProduto.Size = New System.Drawing.Size(465, 69)
        Me.txtdsProduto.TabIndex = 0
        '
        'txtdaProduto
        '
        Me.txtdaProduto.Caption = "Nome Abreviado:"
        Me.txtdaProduto.ConsiderNullAsZero = False
        Me.txtdaProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdaProduto.HelpContextID = 3
        Me.txtdaProduto.KeyPreview = True
        Me.txtdaProduto.Location = New System.Drawing.Point(20, 80)
        Me.txtdaProduto.MaxLength = 100
        Me.txtdaProduto.MultiLine = True
        Me.txtdaProduto.Name = "txtdaProduto"
        Me.txtdaProduto.Size = New System.Drawing.Size(517, 32)
        Me.txtdaProduto.TabIndex = 1
        '
        'mskcdClasseReduzido
        '
        Me.mskcdClasseReduzido.Caption = "Classificação:"
        Me.mskcdClasseReduzido.ConsiderNullAsZero = False
        Me.mskcdClasseReduzido.DataType = SUControls.SUMaskDataType.suCodigo
        Me.mskcdClasseReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdClasseReduzido.HelpButton = True
        Me.mskcdClasseReduzido.HelpContextID = 4
        Me.mskcdClasseReduzido.KeyPreview = True
        Me.mskcdClasseReduzido.Location = New System.Drawing.Point(36, 120)
        Me.mskcdClasseReduzido.Mask = "#######"
        Me.mskcdClasseReduzido.Name = "mskcdClasseReduzido"
        Me.mskcdClasseReduzido.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskcdClasseReduzido.Size = New System.Drawing.Size(153, 20)
        Me.mskcdClasseReduzido.TabIndex = 2
        '
        'mskcdUnidadeMedida
        '
        Me.mskcdUnidadeMedida.Caption = "Unidade de Medida:"
        Me.mskcdUnidadeMedida.ConsiderNullAsZero = False
        Me.mskcdUnidadeMedida.DataType = SUControls.SUMaskDataType.suCodigo
        Me.mskcdUnidadeMedida.DescriptionLength = 31
        Me.mskcdUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeMedida.HelpButton = True
        Me.mskcdUnidadeMedida.HelpContextID = 5
        Me.mskcdUnidadeMedida.KeyPreview = True
        Me.mskcdUnidadeMedida.Location = New System.Drawing.Point(8, 148)
        Me.mskcdUnidadeMedida.Mask = "####"
        Me.mskcdUnidadeMedida.Name = "mskcdUnidadeMedida"
        Me.mskcdUnidadeMedida.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskcdUnidadeMedida.Size = New System.Drawing.Size(528, 20)
        Me.mskcdUnidadeMedida.TabIndex = 4
        '
        'trgLocalizacao
        '
        Me.trgLocalizacao.AutoRedraw = True
        Me.trgLocalizacao.Editable = True
        Me.trgLocalizacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLocalizacao.HelpContextID = 6
        Me.trgLocalizacao.KeyPreview = True
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.suDataTypeNumeric
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Código"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn9.LeaveIfEmpty = True
        SuGridColumn9.LeaveIfZero = True
        SuGridColumn9.Length = 7
        SuGridColumn9.Mask = "#######"
        SuGridColumn9.Required = True
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridVListItem10.Data = "N"
        SuGridVListItem10.Text = "N"
        SuGridVListItem11.Data = "O"
        SuGridVListItem11.Text = "O"
        SuGridVListItem12.Data = "S"
        SuGridVListItem12.Text = "S"
        SuGridColumn9.VList.Add(SuGridVListItem10)
        SuGridColumn9.VList.Add(SuGridVListItem11)
        SuGridColumn9.VList.Add(SuGridVListItem12)
        SuGridColumn9.VListDefault = 1
        SuGridColumn9.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn9.Width = 13
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn10.Header = "Descrição"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn10.Length = 20
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn10.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn10.Width = 20
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        Me.trgLocalizacao.Layouts.Add(SuGridLayout2)
        Me.trgLocalizacao.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertAPPEND
        Me.trgLocalizacao.Location = New System.Drawing.Point(12, 196)
        Me.trgLocalizacao.Name = "trgLocalizacao"
        Me.trgLocalizacao.RemoveEmptyRowOnExit = True
        Me.trgLocalizacao.Size = New System.Drawing.Size(527, 70)
        Me.trgLocalizacao.TabIndex = 7
        '
        'lbldsClassificacao
        '
        Me.lbldsClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsClassificacao.Location = New System.Drawing.Point(198, 120)
        Me.lbldsClassificacao.Name = "lbldsClassificacao"
        Me.lbldsClassificacao.Size = New System.Drawing.Size(337, 14)
        Me.lbldsClassificacao.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(8, 176)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(208, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Órgãos habilitados a solicitar esse produto:"
        '
        'TabPrincipal_TabPage1
        '
        Me.TabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage1.Controls.Add(Me.picDocumentos)
        Me.TabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPrincipal_TabPage1.Name = "TabPrincipal_TabPage1"
        Me.TabPrincipal_TabPage1.Size = New System.Drawing.Size(577, 311)
        Me.TabPrincipal_TabPage1.TabIndex = 1
        Me.TabPrincipal_TabPage1.Text = "Documentos"
        '
        'picDocumentos
        '
        Me.picDocumentos.AutoRedraw = True
        Me.picDocumentos.BackColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDocumentos.Controls.Add(Me.cmdVisualizaDocBanco)
        Me.picDocumentos.Controls.Add(Me.cmdVisualizaDoc)
        Me.picDocumentos.Controls.Add(Me.cmbTpFormato)
        Me.picDocumentos.Controls.Add(Me.mskdsDocumento)
        Me.picDocumentos.Controls.Add(Me.mskcamArquivo)
        Me.picDocumentos.Controls.Add(Me.mskdtDocumento)
        Me.picDocumentos.Controls.Add(Me.mskNrSequencia)
        Me.picDocumentos.Controls.Add(Me.trgSequencias)
        Me.picDocumentos.Controls.Add(Me.lblFmtArq)
        Me.picDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDocumentos.ForeColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.Location = New System.Drawing.Point(3, 4)
        Me.picDocumentos.Name = "picDocumentos"
        Me.picDocumentos.Size = New System.Drawing.Size(557, 277)
        Me.picDocumentos.TabIndex = 0
        '
        'cmdVisualizaDocBanco
        '
        Me.cmdVisualizaDocBanco.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVisualizaDocBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVisualizaDocBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVisualizaDocBanco.HelpContextID = 14
        Me.cmdVisualizaDocBanco.Location = New System.Drawing.Point(4, 248)
        Me.cmdVisualizaDocBanco.Name = "cmdVisualizaDocBanco"
        Me.cmdVisualizaDocBanco.Size = New System.Drawing.Size(545, 21)
        Me.cmdVisualizaDocBanco.TabIndex = 8
        Me.cmdVisualizaDocBanco.Text = "Vi&sualiza"
        Me.cmdVisualizaDocBanco.UseVisualStyleBackColor = False
        '
        'cmdVisualizaDoc
        '
        Me.cmdVisualizaDoc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVisualizaDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVisualizaDoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVisualizaDoc.HelpContextID = 11
        Me.cmdVisualizaDoc.Location = New System.Drawing.Point(464, 72)
        Me.cmdVisualizaDoc.Name = "cmdVisualizaDoc"
        Me.cmdVisualizaDoc.Size = New System.Drawing.Size(81, 21)
        Me.cmdVisualizaDoc.TabIndex = 5
        Me.cmdVisualizaDoc.Text = "Visualiza"
        Me.cmdVisualizaDoc.UseVisualStyleBackColor = False
        '
        'cmbTpFormato
        '
        Me.cmbTpFormato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTpFormato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTpFormato.HelpContextID = 8
        Me.cmbTpFormato.Location = New System.Drawing.Point(108, 44)
        Me.cmbTpFormato.Name = "cmbTpFormato"
        Me.cmbTpFormato.Size = New System.Drawing.Size(161, 21)
        Me.cmbTpFormato.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTpFormato.TabIndex = 2
        '
        'mskdsDocumento
        '
        Me.mskdsDocumento.Caption = "Descrição:"
        Me.mskdsDocumento.ConsiderNullAsZero = False
        Me.mskdsDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsDocumento.HelpContextID = 12
        Me.mskdsDocumento.KeyPreview = True
        Me.mskdsDocumento.Location = New System.Drawing.Point(46, 96)
        Me.mskdsDocumento.MaxLength = 250
        Me.mskdsDocumento.MultiLine = True
        Me.mskdsDocumento.Name = "mskdsDocumento"
        Me.mskdsDocumento.Size = New System.Drawing.Size(501, 55)
        Me.mskdsDocumento.TabIndex = 6
        '
        'mskcamArquivo
        '
        Me.mskcamArquivo.Caption = "Arquivo:"
        Me.mskcamArquivo.ConsiderNullAsZero = False
        Me.mskcamArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcamArquivo.HelpButton = True
        Me.mskcamArquivo.HelpContextID = 10
        Me.mskcamArquivo.KeyPreview = True
        Me.mskcamArquivo.Location = New System.Drawing.Point(58, 72)
        Me.mskcamArquivo.MaxLength = 32767
        Me.mskcamArquivo.Name = "mskcamArquivo"
        Me.mskcamArquivo.Size = New System.Drawing.Size(389, 20)
        Me.mskcamArquivo.TabIndex = 4
        '
        'mskdtDocumento
        '
        Me.mskdtDocumento.Caption = "Data:"
        Me.mskdtDocumento.ConsiderNullAsZero = False
        Me.mskdtDocumento.DataType = SUControls.SUMaskDataType.suData
        Me.mskdtDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDocumento.HelpContextID = 9
        Me.mskdtDocumento.KeyPreview = True
        Me.mskdtDocumento.Location = New System.Drawing.Point(420, 44)
        Me.mskdtDocumento.Mask = "DD/MM/YYYY"
        Me.mskdtDocumento.Name = "mskdtDocumento"
        Me.mskdtDocumento.Size = New System.Drawing.Size(125, 20)
        Me.mskdtDocumento.TabIndex = 3
        '
        'mskNrSequencia
        '
        Me.mskNrSequencia.Caption = "Seqüência:"
        Me.mskNrSequencia.ConsiderNullAsZero = False
        Me.mskNrSequencia.DataType = SUControls.SUMaskDataType.suCodigo
        Me.mskNrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSequencia.HelpContextID = 7
        Me.mskNrSequencia.KeyPreview = True
        Me.mskNrSequencia.Location = New System.Drawing.Point(44, 20)
        Me.mskNrSequencia.Mask = "#######"
        Me.mskNrSequencia.Name = "mskNrSequencia"
        Me.mskNrSequencia.Size = New System.Drawing.Size(125, 20)
        Me.mskNrSequencia.TabIndex = 0
        '
        'trgSequencias
        '
        Me.trgSequencias.AutoRedraw = True
        Me.trgSequencias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSequencias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencias.HeaderBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.trgSequencias.HelpContextID = 13
        Me.trgSequencias.KeyPreview = True
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Seqüência"
        SuGridColumn13.Mask = "&&&&&"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn13.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn13.Width = 10
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Extensão"
        SuGridColumn14.Mask = "&&&&&"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn14.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn14.Width = 10
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.suAlignLeftJustify
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Descrição"
        SuGridColumn15.Mask = "&&&&&"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn15.ToolTipType = SUControls.SUGridToolTipType.suTipValue
        SuGridColumn15.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn15.Width = 50
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.suDataTypeDate
        SuGridColumn16.Header = "Data"
        SuGridColumn16.Length = 10
        SuGridColumn16.Mask = "DD/MM/YYYY"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNONE
        SuGridColumn16.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimpleCombo
        SuGridColumn16.Width = 5
        SuGridColumn16.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn13)
        SuGridLayout4.Columns.Add(SuGridColumn14)
        SuGridLayout4.Columns.Add(SuGridColumn15)
        SuGridLayout4.Columns.Add(SuGridColumn16)
        Me.trgSequencias.Layouts.Add(SuGridLayout4)
        Me.trgSequencias.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertAPPEND
        Me.trgSequencias.Location = New System.Drawing.Point(4, 156)
        Me.trgSequencias.Name = "trgSequencias"
        Me.trgSequencias.RemoveEmptyRowOnExit = True
        Me.trgSequencias.Size = New System.Drawing.Size(545, 88)
        Me.trgSequencias.TabIndex = 7
        '
        'lblFmtArq
        '
        Me.lblFmtArq.BackColor = System.Drawing.SystemColors.Control
        Me.lblFmtArq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFmtArq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFmtArq.Location = New System.Drawing.Point(5, 48)
        Me.lblFmtArq.Name = "lblFmtArq"
        Me.lblFmtArq.Size = New System.Drawing.Size(105, 17)
        Me.lblFmtArq.TabIndex = 1
        Me.lblFmtArq.Text = "Formato do Arquivo:"
        '
        'TabPrincipal_TabPage2
        '
        Me.TabPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage2.Controls.Add(Me.txtdsCaracteristica)
        Me.TabPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPrincipal_TabPage2.Name = "TabPrincipal_TabPage2"
        Me.TabPrincipal_TabPage2.Size = New System.Drawing.Size(577, 311)
        Me.TabPrincipal_TabPage2.TabIndex = 2
        Me.TabPrincipal_TabPage2.Text = "Características"
        '
        'txtdsCaracteristica
        '
        Me.txtdsCaracteristica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaracteristica.Location = New System.Drawing.Point(6, 6)
        Me.txtdsCaracteristica.MaxLength = 30000
        Me.txtdsCaracteristica.Multiline = True
        Me.txtdsCaracteristica.Name = "txtdsCaracteristica"
        Me.txtdsCaracteristica.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txtdsCaracteristica.Size = New System.Drawing.Size(566, 301)
        Me.txtdsCaracteristica.TabIndex = 1
        '
        'TabPrincipal_TabPage3
        '
        Me.TabPrincipal_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage3.Controls.Add(Me.mskSubFamiliaTCE)
        Me.TabPrincipal_TabPage3.Controls.Add(Me.mskFamiliaTCE)
        Me.TabPrincipal_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPrincipal_TabPage3.Name = "TabPrincipal_TabPage3"
        Me.TabPrincipal_TabPage3.Size = New System.Drawing.Size(577, 311)
        Me.TabPrincipal_TabPage3.TabIndex = 3
        Me.TabPrincipal_TabPage3.Text = "TCE\"
        '
        'mskSubFamiliaTCE
        '
        Me.mskSubFamiliaTCE.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskSubFamiliaTCE.Caption = "Subfamília:"
        Me.mskSubFamiliaTCE.ConsiderNullAsZero = False
        Me.mskSubFamiliaTCE.DataType = SUControls.SUMaskDataType.suCodigo
        Me.mskSubFamiliaTCE.DescriptionLength = 30
        Me.mskSubFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubFamiliaTCE.HelpButton = True
        Me.mskSubFamiliaTCE.KeyPreview = True
        Me.mskSubFamiliaTCE.Location = New System.Drawing.Point(8, 41)
        Me.mskSubFamiliaTCE.Mask = "#####"
        Me.mskSubFamiliaTCE.Name = "mskSubFamiliaTCE"
        Me.mskSubFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskSubFamiliaTCE.Size = New System.Drawing.Size(477, 20)
        Me.mskSubFamiliaTCE.TabIndex = 1
        '
        'mskFamiliaTCE
        '
        Me.mskFamiliaTCE.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskFamiliaTCE.Caption = "Família:"
        Me.mskFamiliaTCE.ConsiderNullAsZero = False
        Me.mskFamiliaTCE.DataType = SUControls.SUMaskDataType.suCodigo
        Me.mskFamiliaTCE.DescriptionLength = 30
        Me.mskFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFamiliaTCE.HelpButton = True
        Me.mskFamiliaTCE.KeyPreview = True
        Me.mskFamiliaTCE.Location = New System.Drawing.Point(24, 17)
        Me.mskFamiliaTCE.Mask = "#####"
        Me.mskFamiliaTCE.Name = "mskFamiliaTCE"
        Me.mskFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarNone
        Me.mskFamiliaTCE.Size = New System.Drawing.Size(461, 20)
        Me.mskFamiliaTCE.TabIndex = 0
        '
        'frmBens
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(597, 414)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdFecha)
        Me.Controls.Add(Me.trgHistorico)
        Me.Controls.Add(Me.chkInBloqueado)
        Me.Controls.Add(Me.mskcdProduto)
        Me.Controls.Add(Me.TabPrincipal)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 106020000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(162, 190)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBens"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MNESTILO"
        Me.Text = "Bens Patrimoniais"
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal.ResumeLayout(False)
        Me.TabPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.picDadosMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDadosMaterial.ResumeLayout(False)
        Me.picDadosMaterial.PerformLayout()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLocalizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDocumentos.ResumeLayout(False)
        CType(Me.mskdsDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcamArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSequencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal_TabPage2.ResumeLayout(False)
        Me.TabPrincipal_TabPage2.PerformLayout()
        Me.TabPrincipal_TabPage3.ResumeLayout(False)
        CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdFecha As SUControls.SUFocusButton
    Public WithEvents trgHistorico As SUControls.SUGrid
    Public trgHistorico_L01 As SUControls.SUGridLayout
    Public trgHistorico_L01C01 As SUControls.SUGridColumn
    Public trgHistorico_L01C01V01 As SUControls.SUGridVListItem
    Public trgHistorico_L01C02 As SUControls.SUGridColumn
    Public trgHistorico_L01C03 As SUControls.SUGridColumn
    Public trgHistorico_L01C04 As SUControls.SUGridColumn
    Public trgHistorico_L01C04V01 As SUControls.SUGridVListItem
    Public trgHistorico_L01C04V02 As SUControls.SUGridVListItem
    Public WithEvents chkInBloqueado As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents sbbButtonBar_B01 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B02 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B03 As SUControls.SUButtonBarButton
    Public WithEvents sbbButtonBar_B04 As SUControls.SUButtonBarButton
    Public WithEvents mskcdProduto As SUControls.SUMask
    Public WithEvents TabPrincipal As SUControls.SUTab
    Public WithEvents TabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picDadosMaterial As SUControls.SUPictureBox
    Public WithEvents txtdsProduto As SUControls.SUMask
    Public WithEvents txtdaProduto As SUControls.SUMask
    Public WithEvents mskcdClasseReduzido As SUControls.SUMask
    Public WithEvents mskcdUnidadeMedida As SUControls.SUMask
    Public WithEvents trgLocalizacao As SUControls.SUGrid
    Public trgLocalizacao_L01 As SUControls.SUGridLayout
    Public trgLocalizacao_L01C01 As SUControls.SUGridColumn
    Public trgLocalizacao_L01C01V01 As SUControls.SUGridVListItem
    Public trgLocalizacao_L01C01V02 As SUControls.SUGridVListItem
    Public trgLocalizacao_L01C01V03 As SUControls.SUGridVListItem
    Public trgLocalizacao_L01C02 As SUControls.SUGridColumn
    Public WithEvents lbldsClassificacao As SUControls.SULabel
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents TabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picDocumentos As SUControls.SUPictureBox
    Public WithEvents cmdVisualizaDocBanco As SUControls.SUCommandButton
    Public WithEvents cmdVisualizaDoc As SUControls.SUCommandButton
    Public WithEvents cmbTpFormato As SUControls.SUComboBox
    Public WithEvents mskdsDocumento As SUControls.SUMask
    Public WithEvents mskcamArquivo As SUControls.SUMask
    Public WithEvents mskdtDocumento As SUControls.SUMask
    Public WithEvents mskNrSequencia As SUControls.SUMask
    Public WithEvents trgSequencias As SUControls.SUGrid
    Public trgSequencias_L01 As SUControls.SUGridLayout
    Public trgSequencias_L01C01 As SUControls.SUGridColumn
    Public trgSequencias_L01C02 As SUControls.SUGridColumn
    Public trgSequencias_L01C03 As SUControls.SUGridColumn
    Public trgSequencias_L01C04 As SUControls.SUGridColumn
    Public WithEvents lblFmtArq As SUControls.SULabel
    Public WithEvents TabPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents TabPrincipal_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents mskSubFamiliaTCE As SUControls.SUMask
    Public WithEvents mskFamiliaTCE As SUControls.SUMask
    Public WithEvents txtdsCaracteristica As SUControls.SUTextBox
End Class
