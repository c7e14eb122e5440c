<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLotacao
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLotacao))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lstLotacao = New SUControls.SUListBox()
        Me.chkIncluirDemitidos = New SUControls.SUCheckBox()
        Me.mskdtRef = New SUControls.SUMask()
        Me.OptLocTrab = New SUControls.SUOptionButton()
        Me.optLocContabil = New SUControls.SUOptionButton()
        Me.chkPrincipal = New SUControls.SUCheckBox()
        Me.cboConsultaLocal = New SUControls.SUComboBox()
        Me.txtcdLotacao = New SUControls.SUMask()
        Me.mskcdnivel = New SUControls.SUMask()
        Me.trgLotacao = New SUControls.SUGrid()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblIndicadorFuncional = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.Label3_002 = New SUControls.SULabel()
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdnivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLotacao
        '
        Me.lstLotacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotacao.Location = New System.Drawing.Point(5, 338)
        Me.lstLotacao.Name = "lstLotacao"
        Me.lstLotacao.Size = New System.Drawing.Size(971, 95)
        Me.lstLotacao.TabIndex = 13
        '
        'chkIncluirDemitidos
        '
        Me.chkIncluirDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncluirDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncluirDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncluirDemitidos.Location = New System.Drawing.Point(288, 107)
        Me.chkIncluirDemitidos.Name = "chkIncluirDemitidos"
        Me.chkIncluirDemitidos.Size = New System.Drawing.Size(143, 19)
        Me.chkIncluirDemitidos.TabIndex = 8
        Me.chkIncluirDemitidos.Text = "&Demitidos no Mês"
        Me.chkIncluirDemitidos.UseVisualStyleBackColor = False
        '
        'mskdtRef
        '
        Me.mskdtRef.Caption = "Data de Referência:"
        Me.mskdtRef.ConsiderNullAsZero = False
        Me.mskdtRef.DataType = SUControls.SUMaskDataType.sbdtData
        Me.mskdtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtRef.KeyPreview = True
        Me.mskdtRef.Location = New System.Drawing.Point(76, 107)
        Me.mskdtRef.Mask = "MM/YYYY"
        Me.mskdtRef.Name = "mskdtRef"
        Me.mskdtRef.Scrollbars = SUControls.SUMaskScrollbars.scrNone
        Me.mskdtRef.Size = New System.Drawing.Size(166, 20)
        Me.mskdtRef.TabIndex = 7
        '
        'OptLocTrab
        '
        Me.OptLocTrab.BackColor = System.Drawing.SystemColors.Control
        Me.OptLocTrab.Enabled = False
        Me.OptLocTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptLocTrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLocTrab.Location = New System.Drawing.Point(542, 63)
        Me.OptLocTrab.Name = "OptLocTrab"
        Me.OptLocTrab.Size = New System.Drawing.Size(87, 18)
        Me.OptLocTrab.TabIndex = 3
        Me.OptLocTrab.TabStop = True
        Me.OptLocTrab.Tag = "1"
        Me.OptLocTrab.Text = "&Trabalho"
        Me.OptLocTrab.UseVisualStyleBackColor = False
        '
        'optLocContabil
        '
        Me.optLocContabil.BackColor = System.Drawing.SystemColors.Control
        Me.optLocContabil.Enabled = False
        Me.optLocContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLocContabil.Location = New System.Drawing.Point(629, 63)
        Me.optLocContabil.Name = "optLocContabil"
        Me.optLocContabil.Size = New System.Drawing.Size(87, 18)
        Me.optLocContabil.TabIndex = 4
        Me.optLocContabil.TabStop = True
        Me.optLocContabil.Tag = "1"
        Me.optLocContabil.Text = "&Contábil"
        Me.optLocContabil.UseVisualStyleBackColor = False
        '
        'chkPrincipal
        '
        Me.chkPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrincipal.Location = New System.Drawing.Point(542, 42)
        Me.chkPrincipal.Name = "chkPrincipal"
        Me.chkPrincipal.Size = New System.Drawing.Size(159, 19)
        Me.chkPrincipal.TabIndex = 1
        Me.chkPrincipal.Text = "&Organograma Principal"
        Me.chkPrincipal.UseVisualStyleBackColor = False
        '
        'cboConsultaLocal
        '
        Me.cboConsultaLocal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConsultaLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboConsultaLocal.Location = New System.Drawing.Point(542, 107)
        Me.cboConsultaLocal.Name = "cboConsultaLocal"
        Me.cboConsultaLocal.Size = New System.Drawing.Size(157, 21)
        Me.cboConsultaLocal.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboConsultaLocal.TabIndex = 6
        '
        'txtcdLotacao
        '
        Me.txtcdLotacao.Alignment = SUControls.SUMaskAlignment.sbAlign_Right_Left
        Me.txtcdLotacao.Caption = "Lotação:"
        Me.txtcdLotacao.ConsiderNullAsZero = False
        Me.txtcdLotacao.DescriptionLength = 40
        Me.txtcdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdLotacao.HelpButton = True
        Me.txtcdLotacao.KeyPreview = True
        Me.txtcdLotacao.Location = New System.Drawing.Point(128, 84)
        Me.txtcdLotacao.MaxLength = 50
        Me.txtcdLotacao.Name = "txtcdLotacao"
        Me.txtcdLotacao.Size = New System.Drawing.Size(749, 20)
        Me.txtcdLotacao.TabIndex = 5
        '
        'mskcdnivel
        '
        Me.mskcdnivel.Alignment = SUControls.SUMaskAlignment.sbAlign_Right_Left
        Me.mskcdnivel.Caption = "Nível:"
        Me.mskcdnivel.ConsiderNullAsZero = False
        Me.mskcdnivel.DataType = SUControls.SUMaskDataType.sbdtNumeric
        Me.mskcdnivel.DescriptionLength = 20
        Me.mskcdnivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdnivel.HelpButton = True
        Me.mskcdnivel.KeyPreview = True
        Me.mskcdnivel.Location = New System.Drawing.Point(140, 63)
        Me.mskcdnivel.Mask = "#0"
        Me.mskcdnivel.Name = "mskcdnivel"
        Me.mskcdnivel.Scrollbars = SUControls.SUMaskScrollbars.scrNone
        Me.mskcdnivel.Size = New System.Drawing.Size(311, 20)
        Me.mskcdnivel.TabIndex = 2
        '
        'trgLotacao
        '
        Me.trgLotacao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgLotacao.AutoRedraw = True
        Me.trgLotacao.Editable = True
        Me.trgLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.sbAlign_left
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Lotação"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sbAlign_left
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 50
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "S"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = CType(0, Byte)
        SuGridColumn1.Width = 50
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.sbAlign_left
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sbAlign_left
        SuGridColumn2.Length = 60
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "O"
        SuGridVListItem5.Data = "O"
        SuGridVListItem5.Text = "N"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VList.Add(SuGridVListItem5)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = CType(0, Byte)
        SuGridColumn2.Width = 60
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.sbAlign_left
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Sigla"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sbAlign_left
        SuGridColumn3.Length = 40
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem6.Data = "A"
        SuGridVListItem6.Text = "A"
        SuGridVListItem7.Data = "O"
        SuGridVListItem7.Text = "O"
        SuGridColumn3.VList.Add(SuGridVListItem6)
        SuGridColumn3.VList.Add(SuGridVListItem7)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = CType(0, Byte)
        SuGridColumn3.Width = 40
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Local"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn4.HelpButton = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "####"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem8.Data = "N 4"
        SuGridVListItem8.Text = "N 3"
        SuGridColumn4.VList.Add(SuGridVListItem8)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = CType(0, Byte)
        SuGridColumn4.Width = 9
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Local Contábil"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn5.HelpButton = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn5.ToolTipType = SUControls.SUGridToolTipType.sbSameTip
        SuGridVListItem9.Data = "N 4"
        SuGridVListItem9.Text = "N 4,0"
        SuGridColumn5.VList.Add(SuGridVListItem9)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = CType(0, Byte)
        SuGridColumn5.Width = 12
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn6.Header = "Fonte de Recurso"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "#####"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn6.ToolTipType = SUControls.SUGridToolTipType.sbSameTip
        SuGridColumn6.VListStyle = CType(0, Byte)
        SuGridColumn6.Width = 16
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn7.Header = "Un. Gest."
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "####"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn7.ToolTipType = SUControls.SUGridToolTipType.sbSameTip
        SuGridColumn7.VListStyle = CType(0, Byte)
        SuGridColumn7.Width = 8
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn8.Header = "Cód. Aplicação"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "#####"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn8.ToolTipType = SUControls.SUGridToolTipType.sbSameTip
        SuGridColumn8.VListStyle = CType(0, Byte)
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn9.Header = "Cód. Despesa"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.sbAlign_right
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn9.Visible = False
        SuGridColumn9.VListStyle = CType(0, Byte)
        SuGridColumn9.Width = 12
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.sbdtNumeric
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Sequência do Indicador Funcional"
        SuGridColumn10.HelpButton = True
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "####"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridColumn10.ToolTipType = SUControls.SUGridToolTipType.sbSameTip
        SuGridColumn10.Visible = False
        SuGridColumn10.VListStyle = CType(0, Byte)
        SuGridColumn10.Width = 32
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        Me.trgLotacao.Layouts.Add(SuGridLayout1)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.sbLineInsertAfter
        Me.trgLotacao.Location = New System.Drawing.Point(5, 129)
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.RemoveEmptyRowOnExit = True
        Me.trgLotacao.Size = New System.Drawing.Size(971, 196)
        Me.trgLotacao.TabIndex = 9
        Me.trgLotacao.ToolTip1 = Me.ToolTip1
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.sbAlign_Right_Left
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.sbdtNumeric
        Me.mskcdOrganograma.DescriptionLength = 20
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(104, 42)
        Me.mskcdOrganograma.Mask = "###0"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.scrNone
        Me.mskcdOrganograma.Size = New System.Drawing.Size(369, 20)
        Me.mskcdOrganograma.TabIndex = 0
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
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "P"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Copia"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(981, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'lblIndicadorFuncional
        '
        Me.lblIndicadorFuncional.AutoSize = True
        Me.lblIndicadorFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.lblIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndicadorFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIndicadorFuncional.Location = New System.Drawing.Point(713, 45)
        Me.lblIndicadorFuncional.Name = "lblIndicadorFuncional"
        Me.lblIndicadorFuncional.Size = New System.Drawing.Size(103, 13)
        Me.lblIndicadorFuncional.TabIndex = 14
        Me.lblIndicadorFuncional.Text = "Indicador Funcional:"
        Me.lblIndicadorFuncional.Visible = False
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(456, 63)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(81, 13)
        Me.Label3_000.TabIndex = 11
        Me.Label3_000.Text = "Local:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3_002
        '
        Me.Label3_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_002.Location = New System.Drawing.Point(426, 111)
        Me.Label3_002.Name = "Label3_002"
        Me.Label3_002.Size = New System.Drawing.Size(110, 13)
        Me.Label3_002.TabIndex = 12
        Me.Label3_002.Text = "Consulta de Local:"
        Me.Label3_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(981, 442)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstLotacao)
        Me.Controls.Add(Me.chkIncluirDemitidos)
        Me.Controls.Add(Me.mskdtRef)
        Me.Controls.Add(Me.OptLocTrab)
        Me.Controls.Add(Me.optLocContabil)
        Me.Controls.Add(Me.chkPrincipal)
        Me.Controls.Add(Me.cboConsultaLocal)
        Me.Controls.Add(Me.txtcdLotacao)
        Me.Controls.Add(Me.mskcdnivel)
        Me.Controls.Add(Me.trgLotacao)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.lblIndicadorFuncional)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.Label3_002)
        Me.HelpContextID = 99489
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(139, 222)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lotação"
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdnivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lstLotacao As SUControls.SUListBox
    Public WithEvents chkIncluirDemitidos As SUControls.SUCheckBox
    Public WithEvents mskdtRef As SUControls.SUMask
    Public WithEvents OptLocTrab As SUControls.SUOptionButton
    Public WithEvents optLocContabil As SUControls.SUOptionButton
    Public WithEvents chkPrincipal As SUControls.SUCheckBox
    Public WithEvents cboConsultaLocal As SUControls.SUComboBox
    Public WithEvents txtcdLotacao As SUControls.SUMask
    Public WithEvents mskcdnivel As SUControls.SUMask
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblIndicadorFuncional As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents Label3_002 As SUControls.SULabel

End Class
