Imports VBRUN = VBLibrary.VBRUN

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeparaLocalTrabalho
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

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
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents txtdsCaminho As SUControls.SUMask
    Public WithEvents mskDtArquivoSeq As SUControls.SUMask
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cboRefLocalContabil As SUControls.SUComboBox
    Public WithEvents lbltpCalculo As SUControls.SULabel
    Public WithEvents mskcdIndicadorFuncional As SUControls.SUMask

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeparaLocalTrabalho))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.txtdsCaminho = New SUControls.SUMask()
        Me.mskDtArquivoSeq = New SUControls.SUMask()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboRefLocalContabil = New SUControls.SUComboBox()
        Me.lbltpCalculo = New SUControls.SULabel()
        Me.mskcdIndicadorFuncional = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtArquivoSeq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(792, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.BackColor = System.Drawing.Color.White
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 553900
        Me.tgrnrCampo.InsertEmptyRowOnEnter = True
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "Local de Trabalho"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.HelpContextID = 706000
        SuGridColumn1.Length = 50
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 53
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Indicador"
        SuGridColumn2.Length = 3
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.ToolTipType = SUControls.SUGridToolTipType.HelpUserDefinable
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 10
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Vínculo"
        SuGridColumn3.Length = 3
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 10
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.[Single]
        SuGridColumn4.Header = "Funcionários"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 6
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 12
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Código do Orgão e Unidade Orçamentária"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 20
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 1
        SuGridColumn5.VListType = SUControls.SUGridVListType.Numberic
        SuGridColumn5.Width = 40
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Código do Orgão e Unidade Orçamentária"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.HelpContextID = 706000
        SuGridColumn6.Length = 4
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 40
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Header = "Incluir"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = ""
        SUGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SUGridVListItem1.Text = ""
        SuGridColumn7.VList.Add(SUGridVListItem1)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 16
        SuGridColumn7.VListTranslate = True
        SuGridColumn7.Width = 7
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Single
        Me.tgrnrCampo.Location = New System.Drawing.Point(7, 119)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCell
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(778, 340)
        Me.tgrnrCampo.TabIndex = 9
        Me.tgrnrCampo.Tag = "0"
        '
        'txtdsCaminho
        '
        Me.txtdsCaminho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtdsCaminho.Caption = "Localização do Arquivo:"
        Me.txtdsCaminho.ConsiderNullAsZero = False
        Me.txtdsCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaminho.HelpButton = True
        Me.txtdsCaminho.HelpContextID = 553000
        Me.txtdsCaminho.KeyPreview = True
        Me.txtdsCaminho.Location = New System.Drawing.Point(38, 38)
        Me.txtdsCaminho.MaxLength = 150
        Me.txtdsCaminho.Name = "txtdsCaminho"
        Me.txtdsCaminho.Scrollbars = SUControls.SUMaskScrollbars.vrbNone
        Me.txtdsCaminho.Size = New System.Drawing.Size(697, 20)
        Me.txtdsCaminho.TabIndex = 4
        '
        'mskDtArquivoSeq
        '
        Me.mskDtArquivoSeq.Caption = "Última importação:"
        Me.mskDtArquivoSeq.ConsiderNullAsZero = False
        Me.mskDtArquivoSeq.DataType = SUControls.SUMaskDataType.vrtDate
        Me.mskDtArquivoSeq.Enabled = False
        Me.mskDtArquivoSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtArquivoSeq.KeyPreview = True
        Me.mskDtArquivoSeq.Location = New System.Drawing.Point(67, 61)
        Me.mskDtArquivoSeq.Mask = "DD/MM/YYYY"
        Me.mskDtArquivoSeq.Name = "mskDtArquivoSeq"
        Me.mskDtArquivoSeq.Scrollbars = SUControls.SUMaskScrollbars.vrbNone
        Me.mskDtArquivoSeq.Size = New System.Drawing.Size(181, 20)
        Me.mskDtArquivoSeq.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(741, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "*08.SEQ"
        '
        'cboRefLocalContabil
        '
        Me.cboRefLocalContabil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRefLocalContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRefLocalContabil.Location = New System.Drawing.Point(163, 84)
        Me.cboRefLocalContabil.Name = "cboRefLocalContabil"
        Me.cboRefLocalContabil.Size = New System.Drawing.Size(179, 21)
        Me.cboRefLocalContabil.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboRefLocalContabil.TabIndex = 7
        '
        'lbltpCalculo
        '
        Me.lbltpCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbltpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpCalculo.Location = New System.Drawing.Point(4, 87)
        Me.lbltpCalculo.Name = "lbltpCalculo"
        Me.lbltpCalculo.Size = New System.Drawing.Size(161, 18)
        Me.lbltpCalculo.TabIndex = 9
        Me.lbltpCalculo.Text = "Referência para Local Contábil: "
        Me.lbltpCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdIndicadorFuncional
        '
        Me.mskcdIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdIndicadorFuncional.Caption = "Indicador Funcional:"
        Me.mskcdIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskcdIndicadorFuncional.DataType = SUControls.SUMaskDataType.vrtInteger
        Me.mskcdIndicadorFuncional.DescriptionLength = 25
        Me.mskcdIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicadorFuncional.HelpButton = True
        Me.mskcdIndicadorFuncional.KeyPreview = True
        Me.mskcdIndicadorFuncional.Location = New System.Drawing.Point(347, 84)
        Me.mskcdIndicadorFuncional.Mask = "###0"
        Me.mskcdIndicadorFuncional.Name = "mskcdIndicadorFuncional"
        Me.mskcdIndicadorFuncional.Scrollbars = SUControls.SUMaskScrollbars.vrbNone
        Me.mskcdIndicadorFuncional.Size = New System.Drawing.Size(441, 20)
        Me.mskcdIndicadorFuncional.TabIndex = 8
        '
        'frmDeparaLocalTrabalho
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(792, 473)
        Me.Controls.Add(Me.mskcdIndicadorFuncional)
        Me.Controls.Add(Me.cboRefLocalContabil)
        Me.Controls.Add(Me.lbltpCalculo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.mskDtArquivoSeq)
        Me.Controls.Add(Me.txtdsCaminho)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.HelpContextID = 706000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(242, 97)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDeparaLocalTrabalho"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Local de trabalho X Código do Órgão e Unidade Orçamentária"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtArquivoSeq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
