<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosFxVerbas
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call Me.InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer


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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosFxVerbas))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.msknrMesesMovimentoContrato = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgFaixaParcelamento = New SUControls.SUGrid()
        Me.trgVerbasHorasAula = New SUControls.SUGrid()
        Me.trgVerbasLicPremio = New SUControls.SUGrid()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lbldsGrid1 = New SUControls.SULabel()
        CType(Me.msknrMesesMovimentoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgFaixaParcelamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFaixaParcelamento.SuspendLayout()
        CType(Me.trgVerbasHorasAula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbasHorasAula.SuspendLayout()
        CType(Me.trgVerbasLicPremio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbasLicPremio.SuspendLayout()
        Me.SuspendLayout()
        '
        'msknrMesesMovimentoContrato
        '
        Me.msknrMesesMovimentoContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrMesesMovimentoContrato.Caption = "Meses ininterruptos com Movimento de Contrato:"
        Me.msknrMesesMovimentoContrato.ConsiderNullAsZero = False
        Me.msknrMesesMovimentoContrato.DataType = SUControls.SUMaskDataType.Number
        Me.msknrMesesMovimentoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesesMovimentoContrato.Location = New System.Drawing.Point(0, 378)
        Me.msknrMesesMovimentoContrato.Mask = "#0"
        Me.msknrMesesMovimentoContrato.Name = "msknrMesesMovimentoContrato"
        Me.msknrMesesMovimentoContrato.Size = New System.Drawing.Size(269, 19)
        Me.msknrMesesMovimentoContrato.TabIndex = 7
        Me.msknrMesesMovimentoContrato.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(498, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "O"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "OK"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Cancela"
        SUButtonBarButton3.Visible = True
        '
        'trgFaixaParcelamento
        '
        Me.trgFaixaParcelamento.Editable = True
        Me.trgFaixaParcelamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaixaParcelamento.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFaixaParcelamento.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFaixaParcelamento.HelpContextID = 99106
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgFaixaParcelamento.Layouts.Add(SUGridLayout1)
        Me.trgFaixaParcelamento.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgFaixaParcelamento.Location = New System.Drawing.Point(2, 54)
        Me.trgFaixaParcelamento.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderText
        Me.trgFaixaParcelamento.Name = "trgFaixaParcelamento"
        Me.trgFaixaParcelamento.Size = New System.Drawing.Size(493, 88)
        Me.trgFaixaParcelamento.TabIndex = 1
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.MaskEdit
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.AllCharacters
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'trgVerbasHorasAula
        '
        Me.trgVerbasHorasAula.Editable = True
        Me.trgVerbasHorasAula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasHorasAula.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbasHorasAula.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgVerbasHorasAula.HelpContextID = 99106
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.trgVerbasHorasAula.Layouts.Add(SUGridLayout2)
        Me.trgVerbasHorasAula.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgVerbasHorasAula.Location = New System.Drawing.Point(2, 160)
        Me.trgVerbasHorasAula.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderText
        Me.trgVerbasHorasAula.Name = "trgVerbasHorasAula"
        Me.trgVerbasHorasAula.Size = New System.Drawing.Size(493, 88)
        Me.trgVerbasHorasAula.TabIndex = 3
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.MaskEdit
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.AllCharacters
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = ""
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 15
        '
        'trgVerbasLicPremio
        '
        Me.trgVerbasLicPremio.Editable = True
        Me.trgVerbasLicPremio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasLicPremio.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbasLicPremio.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgVerbasLicPremio.HelpContextID = 99106
        SUGridLayout3.Columns.Add(SUGridColumn3)
        Me.trgVerbasLicPremio.Layouts.Add(SUGridLayout3)
        Me.trgVerbasLicPremio.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgVerbasLicPremio.Location = New System.Drawing.Point(2, 266)
        Me.trgVerbasLicPremio.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderText
        Me.trgVerbasLicPremio.Name = "trgVerbasLicPremio"
        Me.trgVerbasLicPremio.Size = New System.Drawing.Size(491, 106)
        Me.trgVerbasLicPremio.TabIndex = 5
        '
        'SUGridColumn3
        '
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.MaskEdit
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.AllCharacters
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = ""
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 5
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 252)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(244, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Verbas para Recálculo da Base da Licença Prêmio:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Verbas de Horas Aula:"
        '
        'lbldsGrid1
        '
        Me.lbldsGrid1.AutoSize = True
        Me.lbldsGrid1.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsGrid1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsGrid1.Location = New System.Drawing.Point(4, 40)
        Me.lbldsGrid1.Name = "lbldsGrid1"
        Me.lbldsGrid1.Size = New System.Drawing.Size(203, 13)
        Me.lbldsGrid1.TabIndex = 2
        Me.lbldsGrid1.Text = "Faixas de Parcelamento Anual da Pecúnia:"
        '
        'frmParametrosFxVerbas
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.fbsFixedDialog
        Me.ClientSize = New System.Drawing.Size(498, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.msknrMesesMovimentoContrato)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFaixaParcelamento)
        Me.Controls.Add(Me.trgVerbasHorasAula)
        Me.Controls.Add(Me.trgVerbasLicPremio)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbldsGrid1)
        Me.HelpContextID = 502000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(506, 123)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmParametrosFxVerbas"
        Me.ShowInTaskbar = False
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuTempoServicoPSFT"
        Me.Text = "Parametrização de Faixas e Verbas"
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.msknrMesesMovimentoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgFaixaParcelamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFaixaParcelamento.ResumeLayout(False)
        CType(Me.trgVerbasHorasAula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbasHorasAula.ResumeLayout(False)
        CType(Me.trgVerbasLicPremio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbasLicPremio.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents msknrMesesMovimentoContrato As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFaixaParcelamento As SUControls.SUGrid
    Public WithEvents trgVerbasHorasAula As SUControls.SUGrid
    Public WithEvents trgVerbasLicPremio As SUControls.SUGrid
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lbldsGrid1 As SUControls.SULabel
End Class
