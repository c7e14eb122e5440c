<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeneficiarioPlanoSaude
    Inherits Torravo.GP.frmBase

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
    'Deve ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeneficiarioPlanoSaude))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.chkHistoricoCompleto = New SUControls.SUCheckBox
        Me.txtCdMatricula = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgBenef = New SUControls.SUGrid
        Me.mskcdOperadora = New SUControls.SUMask
        Me.Label40 = New SUControls.SULabel
        Me.Label20 = New SUControls.SULabel
        Me.Label8 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.lblcdOrgaoReduzido = New SUControls.SULabel
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgBenef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkHistoricoCompleto
        '
        Me.chkHistoricoCompleto.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoCompleto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoCompleto.HelpContextID = 505000
        Me.chkHistoricoCompleto.Location = New System.Drawing.Point(120, 112)
        Me.chkHistoricoCompleto.Name = "chkHistoricoCompleto"
        Me.chkHistoricoCompleto.Size = New System.Drawing.Size(219, 18)
        Me.chkHistoricoCompleto.TabIndex = 4
        Me.chkHistoricoCompleto.Text = "E&xibir histórico completo do funcionário"
        Me.chkHistoricoCompleto.UseVisualStyleBackColor = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.wccNone
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.DataType = SUControls.SUMaskDataType.Texto
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 505000
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(64, 64)
        Me.txtCdMatricula.Mask = "######-#"
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.wccNone
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Texto
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 505000
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(224, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.wccNone
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 505000
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(72, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(468, 20)
        Me.txtNmFuncionario.TabIndex = 0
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
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Carga Inicial"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(1097, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'trgBenef
        '
        Me.trgBenef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgBenef.AutoRedraw = True
        Me.trgBenef.Editable = True
        Me.trgBenef.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBenef.HelpContextID = 505000
        Me.trgBenef.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.wccCenter
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.wccInteger
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Dependente"
        SuGridColumn1.HelpButton = True
        SuGridColumn1.HelpContextID = 505000
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###0"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.wccLeft
        SuGridColumn6.Header = "Nome"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.wccLeft
        SuGridColumn6.HelpContextID = 505000
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 50
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.wccLeft
        SuGridColumn8.Header = "Grau de Parentesco"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.wccLeft
        SuGridColumn8.HelpContextID = 505000
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 20
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.wccLeft
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Plano / Descrição"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.wccLeft
        SuGridColumn9.HelpButton = True
        SuGridColumn9.HelpContextID = 505000
        SuGridColumn9.Length = 3
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 25
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.wccLeft
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Faixa Etária "
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.wccLeft
        SuGridColumn11.HelpButton = True
        SuGridColumn11.HelpContextID = 505000
        SuGridColumn11.Length = 2
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.wccLeft
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "SOS"
        SuGridColumn12.HelpContextID = 505000
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridVListItem12.Data = " "
        SuGridVListItem12.Text = ""
        SuGridVListItem13.Data = "-1"
        SuGridVListItem13.Text = "Sim"
        SuGridVListItem14.Data = "0"
        SuGridVListItem14.Text = "Não"
        SuGridColumn12.VList.Add(SuGridVListItem12)
        SuGridColumn12.VList.Add(SuGridVListItem13)
        SuGridColumn12.VList.Add(SuGridVListItem14)
        SuGridColumn12.VListDefault = 1
        SuGridColumn12.VListStyle = 17
        SuGridColumn12.VListTranslate = True
        SuGridColumn12.VListType = SUControls.SUGridVListType.wccArray
        SuGridColumn12.Width = 5
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.wccLeft
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Taxa de Inclusão"
        SuGridColumn2.HelpContextID = 505000
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridVListItem15.Data = " "
        SuGridVListItem15.Text = ""
        SuGridVListItem16.Data = "-1"
        SuGridVListItem16.Text = "Sim"
        SuGridVListItem17.Data = "0"
        SuGridVListItem17.Text = "Não"
        SuGridColumn2.VList.Add(SuGridVListItem15)
        SuGridColumn2.VList.Add(SuGridVListItem16)
        SuGridColumn2.VList.Add(SuGridVListItem17)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 17
        SuGridColumn2.VListTranslate = True
        SuGridColumn2.VListType = SUControls.SUGridVListType.wccArray
        SuGridColumn2.Width = 14
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.wccDate
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Data de Inclusão"
        SuGridColumn13.HelpContextID = 505000
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "DD/MM/YYYY"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 14
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.wccDate
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Data de Fim"
        SuGridColumn14.HelpContextID = 505000
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "DD/MM/YYYY"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.wccGridScrollNone
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 14
        SuGridColumn14.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        SuGridLayout1.Columns.Add(SuGridColumn14)
        Me.trgBenef.Layouts.Add(SuGridLayout1)
        Me.trgBenef.LineInsertType = SUControls.SUGridLineInsertType.wccLineInsertNone
        Me.trgBenef.Location = New System.Drawing.Point(4, 134)
        Me.trgBenef.MarqueeStyle = SUControls.SUGridMarqueeStyle.wccMarqueeStyleFree
        Me.trgBenef.Name = "trgBenef"
        Me.trgBenef.RemoveEmptyRowOnExit = True
        Me.trgBenef.Size = New System.Drawing.Size(1089, 142)
        Me.trgBenef.TabIndex = 21
        '
        'mskcdOperadora
        '
        Me.mskcdOperadora.Alignment = SUControls.SUMaskAlignment.wccNone
        Me.mskcdOperadora.Caption = "Operadora:"
        Me.mskcdOperadora.ConsiderNullAsZero = False
        Me.mskcdOperadora.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdOperadora.DescriptionLength = 55
        Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOperadora.HelpButton = True
        Me.mskcdOperadora.HelpContextID = 505000
        Me.mskcdOperadora.KeyPreview = True
        Me.mskcdOperadora.Location = New System.Drawing.Point(56, 88)
        Me.mskcdOperadora.Mask = "###"
        Me.mskcdOperadora.Name = "mskcdOperadora"
        Me.mskcdOperadora.Size = New System.Drawing.Size(730, 20)
        Me.mskcdOperadora.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(0, 14)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(100, 13)
        Me.Label40.TabIndex = 11
        Me.Label40.Text = "Matrícula/Contrato:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(0, 14)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Matrícula/Contrato:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Nome:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(0, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 19)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Nome:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Matrícula:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 6
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 5
        '
        'frmBeneficiarioPlanoSaude
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1097, 279)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkHistoricoCompleto)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.trgBenef)
        Me.Controls.Add(Me.mskcdOperadora)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 505000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.GP_Plano_de_Saude
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(124, 96)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBeneficiarioPlanoSaude"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Beneficiários do Plano de Saúde"
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgBenef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkHistoricoCompleto As SUControls.SUCheckBox
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgBenef As SUControls.SUGrid
    Public WithEvents mskcdOperadora As SUControls.SUMask
    Public WithEvents Label40 As SUControls.SULabel
    Public WithEvents Label20 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
