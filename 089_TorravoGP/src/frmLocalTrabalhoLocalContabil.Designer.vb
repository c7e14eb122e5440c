<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalTrabalhoLocalContabil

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

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocalTrabalhoLocalContabil))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.chkOrdenaLotacao = New SUControls.SUCheckBox()
        Me.lstLotaCB = New SUControls.SUListBox()
        Me.lstLotaPri = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.msknrAnoExercicio = New SUControls.SUMask()
        Me.lblOrg = New SUControls.SULabel()
        Me.lblReferencia = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrnrCampo.SuspendLayout()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkOrdenaLotacao
        '
        Me.chkOrdenaLotacao.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkOrdenaLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrdenaLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrdenaLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrdenaLotacao.Location = New System.Drawing.Point(48, 64)
        Me.chkOrdenaLotacao.Name = "chkOrdenaLotacao"
        Me.chkOrdenaLotacao.Size = New System.Drawing.Size(114, 18)
        Me.chkOrdenaLotacao.TabIndex = 8
        Me.chkOrdenaLotacao.Text = "Orde&nar Lotação:"
        Me.chkOrdenaLotacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'lstLotaCB
        '
        Me.lstLotaCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotaCB.Location = New System.Drawing.Point(8, 500)
        Me.lstLotaCB.Name = "lstLotaCB"
        Me.lstLotaCB.Size = New System.Drawing.Size(994, 95)
        Me.lstLotaCB.TabIndex = 3
        '
        'lstLotaPri
        '
        Me.lstLotaPri.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotaPri.Location = New System.Drawing.Point(8, 400)
        Me.lstLotaPri.Name = "lstLotaPri"
        Me.lstLotaPri.Size = New System.Drawing.Size(994, 82)
        Me.lstLotaPri.TabIndex = 2
        '
        'frmLocalTrabalhoLocalContabil
        '
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Imprime"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1008, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrnrCampo.Layouts.Add(SUGridLayout4)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrnrCampo.Location = New System.Drawing.Point(8, 100)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.tgrnrCampo.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.tgrnrCampo.Size = New System.Drawing.Size(994, 286)
        Me.tgrnrCampo.TabIndex = 1
        Me.tgrnrCampo.Tag = "0"
        SUGridLayout4.Columns.Add(SUGridColumn4)
        SUGridLayout4.Columns.Add(SUGridColumn5)
        SUGridLayout4.Columns.Add(SUGridColumn6)
        SUGridLayout4.Columns.Add(SUGridColumn7)
        SUGridLayout4.Columns.Add(SUGridColumn8)
        SUGridLayout4.Columns.Add(SUGridColumn9)
        SUGridColumn9.VList.Add(SUGridVListItem3)
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn4.Editable = False
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn4.Header = "Local de Trabalho"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "##"
        SUGridColumn4.Required = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 59
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn5.Header = "Referência"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####0"
        SUGridColumn5.Required = False
        SUGridColumn5.ToolTipType = SUControls.SUGridToolTipType.Fetch
        SUGridColumn5.VListType = SUControls.SUGridVListType.None
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 10
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn6.Header = "Local Contábil"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn6.HelpButton = True
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###0"
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.None
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 12
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn7.Editable = False
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn7.Header = "Descrição"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = ""
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.None
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 58
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn8.Editable = False
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = ""
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn8.Header = "Núm. de Func."
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = False
        SUGridColumn8.LeaveIfZero = False
        SUGridColumn8.Length = 15
        SUGridColumn8.Mask = ""
        SUGridColumn8.Required = True
        SUGridColumn8.VListType = SUControls.SUGridVListType.None
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 13
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn9.Editable = False
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = ""
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn9.Header = "Incluir"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = False
        SUGridColumn9.LeaveIfZero = False
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = ""
        SUGridColumn9.Required = False
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListTranslate = True
        SUGridColumn9.VListType = SUControls.SUGridVListType.None
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 7
        SUGridVListItem3.Data = " "
        SUGridVListItem3.Picture = CType(resources.GetObject("tgrnrCampo_L01C06V01.Picture"), System.Drawing.Image)
        SUGridVListItem3.Text = ""
        '
        'msknrAnoExercicio
        '
        Me.msknrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrAnoExercicio.ConsiderNullAsZero = False
        Me.msknrAnoExercicio.DataType = SUControls.SUMaskDataType.[Date]
        Me.msknrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAnoExercicio.HelpButton = True
        Me.msknrAnoExercicio.Location = New System.Drawing.Point(10, 42)
        Me.msknrAnoExercicio.Mask = "MM/YYYY"
        Me.msknrAnoExercicio.Name = "msknrAnoExercicio"
        Me.msknrAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.msknrAnoExercicio.Size = New System.Drawing.Size(198, 19)
        Me.msknrAnoExercicio.TabIndex = 0
        Me.msknrAnoExercicio.Text = ""
        Me.msknrAnoExercicio.Version = SUControls.SUMaskButton.Help
        '
        'lblOrg
        '
        Me.lblOrg.AutoSize = False
        Me.lblOrg.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrg.Enabled = False
        Me.lblOrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrg.Location = New System.Drawing.Point(656, 68)
        Me.lblOrg.Name = "lblOrg"
        Me.lblOrg.Size = New System.Drawing.Size(153, 17)
        Me.lblOrg.TabIndex = 9
        Me.lblOrg.Text = "Organograma Contábil:"
        '
        'lblReferencia
        '
        Me.lblReferencia.AutoSize = False
        Me.lblReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReferencia.Location = New System.Drawing.Point(12, 84)
        Me.lblReferencia.Name = "lblReferencia"
        Me.lblReferencia.Size = New System.Drawing.Size(345, 15)
        Me.lblReferencia.TabIndex = 7
        Me.lblReferencia.Text = "Referência pelo Indicador Funcional 0001 - Ref. para Contabilização"
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 484)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Lotação no Organograma Contábil"
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 386)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Lotação no Organograma Principal"
        '
        'frmLocalTrabalhoLocalContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(1008, 598)
        Me.HelpContextID = 740000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(185, 95)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmLocalTrabalhoLocalContabil"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Local de Trabalho com Local Contábil"
        Me.Controls.Add(Me.chkOrdenaLotacao)
        Me.Controls.Add(Me.lstLotaCB)
        Me.Controls.Add(Me.lstLotaPri)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.msknrAnoExercicio)
        Me.Controls.Add(Me.lblOrg)
        Me.Controls.Add(Me.lblReferencia)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrnrCampo.ResumeLayout(False)
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkOrdenaLotacao As SUControls.SUCheckBox
    Public WithEvents lstLotaCB As SUControls.SUListBox
    Public WithEvents lstLotaPri As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents msknrAnoExercicio As SUControls.SUMask
    Public WithEvents lblOrg As SUControls.SULabel
    Public WithEvents lblReferencia As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
