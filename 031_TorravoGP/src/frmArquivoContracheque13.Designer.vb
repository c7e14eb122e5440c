<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArquivoContracheque13
    Inherits frmBase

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
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArquivoContracheque13))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkImprimeMsgFunc = New SUControls.SUCheckBox()
        Me.mskcdTexto = New SUControls.SUMask()
        Me.mskcdVerbaCesta = New SUControls.SUMask()
        Me.TxtNmArquivo0 = New SUControls.SUMask()
        Me.pnlExecucao = New SUControls.SUSSPanel()
        Me.mskTipoCalculo = New SUControls.SUMask()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskDataCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ldldsTexto = New SUControls.SULabel()
        Me.lbldsVerba = New SUControls.SULabel()
        Me.lblTipoCalculo = New SUControls.SULabel()
        Me.Label13_000 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaCesta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmArquivo0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkImprimeMsgFunc
        '
        Me.chkImprimeMsgFunc.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeMsgFunc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeMsgFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeMsgFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeMsgFunc.Location = New System.Drawing.Point(-9, 195)
        Me.chkImprimeMsgFunc.Name = "chkImprimeMsgFunc"
        Me.chkImprimeMsgFunc.Size = New System.Drawing.Size(225, 19)
        Me.chkImprimeMsgFunc.TabIndex = 6
        Me.chkImprimeMsgFunc.Text = "Considera Mensagem Funcionário:"
        Me.chkImprimeMsgFunc.UseVisualStyleBackColor = False
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Caption = "Cód. Texto Mensagem Geral:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.smdtNumber
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.HelpContextID = 99555
        Me.mskcdTexto.KeyPreview = True
        Me.mskcdTexto.Location = New System.Drawing.Point(54, 171)
        Me.mskcdTexto.Mask = "###"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskcdTexto.Size = New System.Drawing.Size(200, 20)
        Me.mskcdTexto.TabIndex = 5
        '
        'mskcdVerbaCesta
        '
        Me.mskcdVerbaCesta.Caption = "Verba Cesta Básica:"
        Me.mskcdVerbaCesta.ConsiderNullAsZero = False
        Me.mskcdVerbaCesta.DataType = SUControls.SUMaskDataType.smdtNumber
        Me.mskcdVerbaCesta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaCesta.HelpButton = True
        Me.mskcdVerbaCesta.HelpContextID = 99555
        Me.mskcdVerbaCesta.KeyPreview = True
        Me.mskcdVerbaCesta.Location = New System.Drawing.Point(98, 147)
        Me.mskcdVerbaCesta.Mask = "####"
        Me.mskcdVerbaCesta.Name = "mskcdVerbaCesta"
        Me.mskcdVerbaCesta.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskcdVerbaCesta.Size = New System.Drawing.Size(160, 20)
        Me.mskcdVerbaCesta.TabIndex = 4
        '
        'TxtNmArquivo0
        '
        Me.TxtNmArquivo0.Caption = "Arquivo de Saída:"
        Me.TxtNmArquivo0.ConsiderNullAsZero = False
        Me.TxtNmArquivo0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmArquivo0.HelpContextID = 99952
        Me.TxtNmArquivo0.KeyPreview = True
        Me.TxtNmArquivo0.Location = New System.Drawing.Point(106, 123)
        Me.TxtNmArquivo0.MaxLength = 47
        Me.TxtNmArquivo0.Name = "TxtNmArquivo0"
        Me.TxtNmArquivo0.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.TxtNmArquivo0.Size = New System.Drawing.Size(358, 20)
        Me.TxtNmArquivo0.TabIndex = 3
        '
        'pnlExecucao
        '
        Me.pnlExecucao.Alignment = CType(7, Global.VBLibrary.Threed.Constants_Alignment)
        Me.pnlExecucao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlExecucao.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlExecucao.FloodType = CType(0, Global.VBLibrary.Threed.Constants_FloodType)
        Me.pnlExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlExecucao.Location = New System.Drawing.Point(74, 223)
        Me.pnlExecucao.Name = "pnlExecucao"
        Me.pnlExecucao.PictureBackgroundStyle = CType(2, Global.VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlExecucao.Size = New System.Drawing.Size(363, 23)
        Me.pnlExecucao.TabIndex = 7
        Me.pnlExecucao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlExecucao.Visible = False
        '
        'mskTipoCalculo
        '
        Me.mskTipoCalculo.Caption = "Tipo de Cálculo:"
        Me.mskTipoCalculo.ConsiderNullAsZero = False
        Me.mskTipoCalculo.DataType = SUControls.SUMaskDataType.smdtNumber
        Me.mskTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoCalculo.HelpButton = True
        Me.mskTipoCalculo.HelpContextID = 99551
        Me.mskTipoCalculo.KeyPreview = True
        Me.mskTipoCalculo.Location = New System.Drawing.Point(114, 73)
        Me.mskTipoCalculo.Mask = "##"
        Me.mskTipoCalculo.Name = "mskTipoCalculo"
        Me.mskTipoCalculo.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskTipoCalculo.Size = New System.Drawing.Size(132, 20)
        Me.mskTipoCalculo.TabIndex = 1
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.HelpContextID = 99552
        Me.cboSqCalculo.Location = New System.Drawing.Point(202, 97)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Data Referência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.smdtDate
        Me.mskDataCompetencia.Enabled = False
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.HelpContextID = 99555
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(110, 49)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskDataCompetencia.Size = New System.Drawing.Size(153, 20)
        Me.mskDataCompetencia.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "Y"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Layout"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'ldldsTexto
        '
        Me.ldldsTexto.BackColor = System.Drawing.SystemColors.Control
        Me.ldldsTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ldldsTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ldldsTexto.Location = New System.Drawing.Point(256, 173)
        Me.ldldsTexto.Name = "ldldsTexto"
        Me.ldldsTexto.Size = New System.Drawing.Size(221, 17)
        Me.ldldsTexto.TabIndex = 10
        '
        'lbldsVerba
        '
        Me.lbldsVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerba.Location = New System.Drawing.Point(260, 149)
        Me.lbldsVerba.Name = "lbldsVerba"
        Me.lbldsVerba.Size = New System.Drawing.Size(217, 17)
        Me.lbldsVerba.TabIndex = 11
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCalculo.Location = New System.Drawing.Point(248, 75)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(231, 17)
        Me.lblTipoCalculo.TabIndex = 8
        '
        'Label13_000
        '
        Me.Label13_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label13_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13_000.Location = New System.Drawing.Point(2, 101)
        Me.Label13_000.Name = "Label13_000"
        Me.Label13_000.Size = New System.Drawing.Size(197, 17)
        Me.Label13_000.TabIndex = 12
        Me.Label13_000.Text = "Seqüência Habilitação:"
        Me.Label13_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Código do Relatório:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmArquivoContracheque
        '
        Me.BorderStyle = CType(1, Global.VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(551, 258)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkImprimeMsgFunc)
        Me.Controls.Add(Me.mskcdTexto)
        Me.Controls.Add(Me.mskcdVerbaCesta)
        Me.Controls.Add(Me.TxtNmArquivo0)
        Me.Controls.Add(Me.pnlExecucao)
        Me.Controls.Add(Me.mskTipoCalculo)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.ldldsTexto)
        Me.Controls.Add(Me.lbldsVerba)
        Me.Controls.Add(Me.lblTipoCalculo)
        Me.Controls.Add(Me.Label13_000)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99550
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(100, 131)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmArquivoContracheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Arquivo de Contracheques Vila Exemplo"
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaCesta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmArquivo0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public Label13 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents chkImprimeMsgFunc As SUControls.SUCheckBox
    Public WithEvents mskcdTexto As SUControls.SUMask
    Public WithEvents mskcdVerbaCesta As SUControls.SUMask
    Public WithEvents TxtNmArquivo0 As SUControls.SUMask
    Public WithEvents pnlExecucao As SUControls.SUSSPanel
    Public WithEvents mskTipoCalculo As SUControls.SUMask
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ldldsTexto As SUControls.SULabel
    Public WithEvents lbldsVerba As SUControls.SULabel
    Public WithEvents lblTipoCalculo As SUControls.SULabel
    Public WithEvents Label13_000 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
