<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContasRateioGPS
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContasRateioGPS))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsTipoIntegracao = New SUControls.SULabel()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrnrCampo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.suDataTypeNumber
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.HelpContextID = 375001
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(22, 41)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.MaxLength = 2
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarsNone
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(146, 19)
        Me.mskcdtipointegracao.TabIndex = 0
        Me.mskcdtipointegracao.Text = ""
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrnrCampo.HelpContextID = 112214
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertNone
        Me.tgrnrCampo.Location = New System.Drawing.Point(9, 70)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.suMqCell
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(529, 286)
        Me.tgrnrCampo.TabIndex = 2
        Me.tgrnrCampo.Tag = "0"
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn5.VList.Add(SuGridVListItem3)
        SuGridColumn5.VList.Add(SuGridVListItem4)
        SuGridColumn4.VList.Add(SuGridVListItem9)
        SuGridColumn4.VList.Add(SuGridVListItem10)
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignRight
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.suColumnTypeVList
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.suColumnTypeNumeric
        SuGridColumn1.Editable = True
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn1.Header = "Evento"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn1.HelpButton = True
        SuGridColumn1.HelpContextID = 375002
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.VListType = SUControls.SUGridVListType.suPick
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 8
        '
        'SuGridColumn6
        '
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.suColumnTypeVList
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.suColumnTypeText
        SuGridColumn6.Editable = False
        SuGridColumn6.FetchAttributes = False
        SuGridColumn6.Field = ""
        SuGridColumn6.FontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn6.Header = "Descrição"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SuGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn6.HelpButton = False
        SuGridColumn6.HelpContextID = 375003
        SuGridColumn6.LeaveIfEmpty = False
        SuGridColumn6.LeaveIfZero = False
        SuGridColumn6.Length = 50
        SuGridColumn6.Mask = ""
        SuGridColumn6.Required = False
        SuGridColumn6.VListType = SUControls.SUGridVListType.suPick
        SuGridColumn6.Visible = True
        SuGridColumn6.Width = 44
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.suColumnTypeVList
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.suColumnTypeText
        SuGridColumn2.Editable = True
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn2.Header = "Patronal"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 375004
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 1
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = False
        SuGridColumn2.VListDefault = CType(2.0!, Short)
        SuGridColumn2.VListTranslate = True
        SuGridColumn2.VListType = SUControls.SUGridVListType.suList
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 12
        '
        'SuGridVListItem1
        '
        SuGridVListItem1.Data = "S"
        SuGridVListItem1.Text = "Sim"
        '
        'SuGridVListItem2
        '
        SuGridVListItem2.Data = "N"
        SuGridVListItem2.Text = "Não"
        '
        'SuGridColumn5
        '
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.suColumnTypeVList
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.suColumnTypeText
        SuGridColumn5.Editable = True
        SuGridColumn5.FetchAttributes = False
        SuGridColumn5.Field = ""
        SuGridColumn5.FontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn5.Header = "Segurados"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn5.HelpButton = False
        SuGridColumn5.HelpContextID = 375005
        SuGridColumn5.LeaveIfEmpty = False
        SuGridColumn5.LeaveIfZero = False
        SuGridColumn5.Length = 5
        SuGridColumn5.Mask = ""
        SuGridColumn5.Required = False
        SuGridColumn5.VListDefault = CType(2.0!, Short)
        SuGridColumn5.VListTranslate = True
        SuGridColumn5.VListType = SUControls.SUGridVListType.suList
        SuGridColumn5.Visible = True
        SuGridColumn5.Width = 12
        '
        'SuGridVListItem3
        '
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "Sim"
        '
        'SuGridVListItem4
        '
        SuGridVListItem4.Data = "N"
        SuGridVListItem4.Text = "Não"
        '
        'SuGridColumn4
        '
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.suColumnTypeVList
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.suColumnTypeText
        SuGridColumn4.Editable = True
        SuGridColumn4.FetchAttributes = False
        SuGridColumn4.Field = ""
        SuGridColumn4.FontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn4.Header = "Sinal (+/-)"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
        SuGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.suRegular
        SuGridColumn4.HelpButton = False
        SuGridColumn4.HelpContextID = 375006
        SuGridColumn4.LeaveIfEmpty = False
        SuGridColumn4.LeaveIfZero = False
        SuGridColumn4.Length = 4
        SuGridColumn4.Mask = ""
        SuGridColumn4.Required = False
        SuGridColumn4.VListDefault = CType(1.0!, Short)
        SuGridColumn4.VListTranslate = True
        SuGridColumn4.VListType = SUControls.SUGridVListType.suList
        SuGridColumn4.Visible = True
        SuGridColumn4.Width = 8
        '
        'SuGridVListItem9
        '
        SuGridVListItem9.Data = "+"
        SuGridVListItem9.Text = "+"
        '
        'SuGridVListItem10
        '
        SuGridVListItem10.Data = "-"
        SuGridVListItem10.Text = "-"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 375000
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(550, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'lbldsTipoIntegracao
        '
        Me.lbldsTipoIntegracao.AutoSize = False
        Me.lbldsTipoIntegracao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTipoIntegracao.BackStyle = 0
        Me.lbldsTipoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipoIntegracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipoIntegracao.Location = New System.Drawing.Point(173, 45)
        Me.lbldsTipoIntegracao.Name = "lbldsTipoIntegracao"
        Me.lbldsTipoIntegracao.Size = New System.Drawing.Size(361, 15)
        Me.lbldsTipoIntegracao.TabIndex = 3
        '
        'frmContasRateioGPS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(550, 367)
        Me.HelpContextID = 375000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(100, 159)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmContasRateioGPS"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Contas de Rateio da GPS"
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lbldsTipoIntegracao)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrnrCampo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsTipoIntegracao As SUControls.SULabel
End Class
