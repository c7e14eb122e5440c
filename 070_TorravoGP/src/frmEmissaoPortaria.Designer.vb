<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoPortaria
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDataEmissao = New SUControls.SUFrame()
        Me.optdtEmissao = New SUControls.SUOptionButton()
        Me.optdtAtual = New SUControls.SUOptionButton()
        Me.fraDestino = New SUControls.SUFrame()
        Me.optNumAno = New SUControls.SUOptionButton()
        Me.optAnoNum = New SUControls.SUOptionButton()
        Me.trgmatricula = New SUControls.SUGrid()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.optProrrogacao = New SUControls.SUOptionButton()
        Me.optLicenca = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsTipoDoctoPortaria = New SUControls.SULabel()
        Me.lblSequencia_001 = New SUControls.SULabel()
        Me.lblTipoDocumentoLegal = New SUControls.SULabel()
        Me.lblSequencia_003 = New SUControls.SULabel()
        Me.lblTexto = New SUControls.SULabel()
        Me.fraDataEmissao.SuspendLayout()
        Me.fraDestino.SuspendLayout()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDataEmissao
        '
        Me.fraDataEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDataEmissao.Controls.Add(Me.optdtEmissao)
        Me.fraDataEmissao.Controls.Add(Me.optdtAtual)
        Me.fraDataEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDataEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDataEmissao.Location = New System.Drawing.Point(120, 243)
        Me.fraDataEmissao.Name = "fraDataEmissao"
        Me.fraDataEmissao.Size = New System.Drawing.Size(417, 41)
        Me.fraDataEmissao.TabIndex = 7
        Me.fraDataEmissao.TabStop = False
        Me.fraDataEmissao.Text = "Data de Emissão:"
        '
        'optdtEmissao
        '
        Me.optdtEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.optdtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optdtEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optdtEmissao.HelpContextID = 442012
        Me.optdtEmissao.Location = New System.Drawing.Point(183, 16)
        Me.optdtEmissao.Name = "optdtEmissao"
        Me.optdtEmissao.Size = New System.Drawing.Size(211, 18)
        Me.optdtEmissao.TabIndex = 9
        Me.optdtEmissao.Text = "&Data de Emissão do Ato Legal"
        Me.optdtEmissao.UseVisualStyleBackColor = False
        '
        'optdtAtual
        '
        Me.optdtAtual.BackColor = System.Drawing.SystemColors.Control
        Me.optdtAtual.Checked = True
        Me.optdtAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optdtAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optdtAtual.HelpContextID = 442011
        Me.optdtAtual.Location = New System.Drawing.Point(48, 16)
        Me.optdtAtual.Name = "optdtAtual"
        Me.optdtAtual.Size = New System.Drawing.Size(107, 18)
        Me.optdtAtual.TabIndex = 8
        Me.optdtAtual.TabStop = True
        Me.optdtAtual.Text = "Data A&tual"
        Me.optdtAtual.UseVisualStyleBackColor = False
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.optNumAno)
        Me.fraDestino.Controls.Add(Me.optAnoNum)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(120, 195)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(417, 42)
        Me.fraDestino.TabIndex = 3
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Modo de Exibição da Portaria:"
        '
        'optNumAno
        '
        Me.optNumAno.BackColor = System.Drawing.SystemColors.Control
        Me.optNumAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNumAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNumAno.HelpContextID = 442009
        Me.optNumAno.Location = New System.Drawing.Point(183, 19)
        Me.optNumAno.Name = "optNumAno"
        Me.optNumAno.Size = New System.Drawing.Size(107, 18)
        Me.optNumAno.TabIndex = 5
        Me.optNumAno.Text = "&Número/Ano"
        Me.optNumAno.UseVisualStyleBackColor = False
        '
        'optAnoNum
        '
        Me.optAnoNum.BackColor = System.Drawing.SystemColors.Control
        Me.optAnoNum.Checked = True
        Me.optAnoNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAnoNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAnoNum.HelpContextID = 442008
        Me.optAnoNum.Location = New System.Drawing.Point(48, 19)
        Me.optAnoNum.Name = "optAnoNum"
        Me.optAnoNum.Size = New System.Drawing.Size(108, 18)
        Me.optAnoNum.TabIndex = 4
        Me.optAnoNum.TabStop = True
        Me.optAnoNum.Text = "&Ano/Número"
        Me.optAnoNum.UseVisualStyleBackColor = False
        '
        'trgmatricula
        '
        Me.trgmatricula.AutoRedraw = True
        Me.trgmatricula.Editable = True
        Me.trgmatricula.FillStyle = 0
        Me.trgmatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgmatricula.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Matrícula"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "######-#"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 14
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Cont."
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "##"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "O"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "N"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 6
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Header = "Nome"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 30
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem3.Data = "A"
        SUGridVListItem3.Text = "A"
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 38
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Ano"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "0000"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "N"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridVListItem6.Data = "S"
        SUGridVListItem6.Text = "S"
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VList.Add(SUGridVListItem6)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 10
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Número"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.Length = 11
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 13
        SUGridColumn5.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        GridLayout1.Columns.Add(SUGridColumn3)
        GridLayout1.Columns.Add(SUGridColumn4)
        GridLayout1.Columns.Add(SUGridColumn5)
        Me.trgmatricula.Layouts.Add(GridLayout1)
        Me.trgmatricula.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgmatricula.Location = New System.Drawing.Point(10, 95)
        Me.trgmatricula.Name = "trgmatricula"
        Me.trgmatricula.RemoveEmptyRowOnExit = True
        Me.trgmatricula.Size = New System.Drawing.Size(577, 88)
        Me.trgmatricula.TabIndex = 1
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTexto.Caption = "Texto da Certidão:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.HelpContextID = 442001
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(72, 45)
        Me.mskCdTexto.Mask = "##0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdTexto.Size = New System.Drawing.Size(146, 20)
        Me.mskCdTexto.TabIndex = 0
        '
        'optProrrogacao
        '
        Me.optProrrogacao.BackColor = System.Drawing.SystemColors.Control
        Me.optProrrogacao.Checked = True
        Me.optProrrogacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProrrogacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProrrogacao.HelpContextID = 442007
        Me.optProrrogacao.Location = New System.Drawing.Point(10, 207)
        Me.optProrrogacao.Name = "optProrrogacao"
        Me.optProrrogacao.Size = New System.Drawing.Size(107, 18)
        Me.optProrrogacao.TabIndex = 2
        Me.optProrrogacao.TabStop = True
        Me.optProrrogacao.Text = "&Prorrogação"
        Me.optProrrogacao.UseVisualStyleBackColor = False
        '
        'optLicenca
        '
        Me.optLicenca.BackColor = System.Drawing.SystemColors.Control
        Me.optLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLicenca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLicenca.HelpContextID = 442010
        Me.optLicenca.Location = New System.Drawing.Point(12, 243)
        Me.optLicenca.Name = "optLicenca"
        Me.optLicenca.Size = New System.Drawing.Size(93, 18)
        Me.optLicenca.TabIndex = 6
        Me.optLicenca.Text = "Lic&ença"
        Me.optLicenca.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(602, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'lbldsTipoDoctoPortaria
        '
        Me.lbldsTipoDoctoPortaria.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTipoDoctoPortaria.BackStyle = 0
        Me.lbldsTipoDoctoPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipoDoctoPortaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipoDoctoPortaria.Location = New System.Drawing.Point(172, 72)
        Me.lbldsTipoDoctoPortaria.Name = "lbldsTipoDoctoPortaria"
        Me.lbldsTipoDoctoPortaria.Size = New System.Drawing.Size(365, 17)
        Me.lbldsTipoDoctoPortaria.TabIndex = 15
        '
        'lblSequencia_001
        '
        Me.lblSequencia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_001.BackStyle = 0
        Me.lblSequencia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_001.Location = New System.Drawing.Point(6, 72)
        Me.lblSequencia_001.Name = "lblSequencia_001"
        Me.lblSequencia_001.Size = New System.Drawing.Size(159, 13)
        Me.lblSequencia_001.TabIndex = 14
        Me.lblSequencia_001.Text = "Tipo de Documento da Portaria:"
        Me.lblSequencia_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoDocumentoLegal
        '
        Me.lblTipoDocumentoLegal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDocumentoLegal.BackStyle = 0
        Me.lblTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDocumentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDocumentoLegal.Location = New System.Drawing.Point(182, 2)
        Me.lblTipoDocumentoLegal.Name = "lblTipoDocumentoLegal"
        Me.lblTipoDocumentoLegal.Size = New System.Drawing.Size(309, 17)
        Me.lblTipoDocumentoLegal.TabIndex = 13
        '
        'lblSequencia_003
        '
        Me.lblSequencia_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_003.BackStyle = 0
        Me.lblSequencia_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_003.Location = New System.Drawing.Point(0, 0)
        Me.lblSequencia_003.Name = "lblSequencia_003"
        Me.lblSequencia_003.Size = New System.Drawing.Size(125, 13)
        Me.lblSequencia_003.TabIndex = 12
        Me.lblSequencia_003.Text = "Tipo Documento Portaria:"
        Me.lblSequencia_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTexto
        '
        Me.lblTexto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTexto.BackStyle = 0
        Me.lblTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTexto.Location = New System.Drawing.Point(228, 49)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(361, 17)
        Me.lblTexto.TabIndex = 11
        '
        'frmEmissaoPortaria
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(602, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDataEmissao)
        Me.Controls.Add(Me.fraDestino)
        Me.Controls.Add(Me.trgmatricula)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.optProrrogacao)
        Me.Controls.Add(Me.optLicenca)
        Me.Controls.Add(Me.lbldsTipoDoctoPortaria)
        Me.Controls.Add(Me.lblSequencia_001)
        Me.Controls.Add(Me.lblTipoDocumentoLegal)
        Me.Controls.Add(Me.lblSequencia_003)
        Me.Controls.Add(Me.lblTexto)
        Me.HelpContextID = 442000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(94, 208)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoPortaria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão da Portaria"
        Me.fraDataEmissao.ResumeLayout(False)
        Me.fraDestino.ResumeLayout(False)
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraDataEmissao As SUControls.SUFrame
    Public WithEvents optdtEmissao As SUControls.SUOptionButton
    Public WithEvents optdtAtual As SUControls.SUOptionButton
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents optNumAno As SUControls.SUOptionButton
    Public WithEvents optAnoNum As SUControls.SUOptionButton
    Public WithEvents trgmatricula As SUControls.SUGrid
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents optProrrogacao As SUControls.SUOptionButton
    Public WithEvents optLicenca As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsTipoDoctoPortaria As SUControls.SULabel
    Public WithEvents lblSequencia_001 As SUControls.SULabel
    Public WithEvents lblTipoDocumentoLegal As SUControls.SULabel
    Public WithEvents lblSequencia_003 As SUControls.SULabel
    Public WithEvents lblTexto As SUControls.SULabel
End Class
