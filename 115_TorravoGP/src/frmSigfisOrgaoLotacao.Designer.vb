<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSigfisOrgaoLotacao
	Inherits frmBase

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	
	'Required by the Visual Basic Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Visual Basic Form Designer
	'It can be modified using the Visual Basic Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Grid1_Layout_1 As New SUControls.SUGridLayout()
        Dim Grid1_Layout_1_Column_1 As New SUControls.SUGridColumn()
        Dim Grid1_Layout_1_Column_1_VListItem_1 As New SUControls.SUGridVListItem()
        Dim Grid1_Layout_1_Column_1_VListItem_2 As New SUControls.SUGridVListItem()
        Dim Grid1_Layout_1_Column_2 As New SUControls.SUGridColumn()
        Dim Grid1_Layout_1_Column_3 As New SUControls.SUGridColumn()
        Dim Grid1_Layout_1_Column_3_VListItem_1 As New SUControls.SUGridVListItem()
        Dim Grid1_Layout_1_Column_3_VListItem_2 As New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As New SUControls.SUButtonBarButton()
        Me.fraLocalizacao = New SUControls.SUFrame()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.fraComposicao = New SUControls.SUFrame()
        Me.chkAbreviado = New SUControls.SUCheckBox()
        Me.chkNome = New SUControls.SUCheckBox()
        Me.chkCodigo = New SUControls.SUCheckBox()
        Me.optComMascara = New SUControls.SUOptionButton()
        Me.optSemMascara = New SUControls.SUOptionButton()
        Me.trgOrgao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraLocalizacao.SuspendLayout()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraComposicao.SuspendLayout()
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraLocalizacao
        '
        Me.fraLocalizacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraLocalizacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraLocalizacao.Controls.Add(Me.optEmpresa)
        Me.fraLocalizacao.Controls.Add(Me.mskCdNivel)
        Me.fraLocalizacao.Controls.Add(Me.optLotacao)
        Me.fraLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLocalizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLocalizacao.Location = New System.Drawing.Point(5, 40)
        Me.fraLocalizacao.Name = "fraLocalizacao"
        Me.fraLocalizacao.Size = New System.Drawing.Size(482, 126)
        Me.fraLocalizacao.TabIndex = 2
        Me.fraLocalizacao.TabStop = False
        Me.fraLocalizacao.Text = "Indicação por"
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.Location = New System.Drawing.Point(10, 30)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(98, 18)
        Me.optEmpresa.TabIndex = 0
        Me.optEmpresa.Text = "E&mpresa"
        Me.optEmpresa.UseVisualStyleBackColor = False
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdNivel.DescriptionLength = 32
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(32, 90)
        Me.mskCdNivel.Mask = "##"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdNivel.Size = New System.Drawing.Size(444, 20)
        Me.mskCdNivel.TabIndex = 2
        Me.mskCdNivel.Visible = False
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(10, 65)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(89, 19)
        Me.optLotacao.TabIndex = 1
        Me.optLotacao.Text = "L&otação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'fraComposicao
        '
        Me.fraComposicao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraComposicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraComposicao.Controls.Add(Me.chkAbreviado)
        Me.fraComposicao.Controls.Add(Me.chkNome)
        Me.fraComposicao.Controls.Add(Me.chkCodigo)
        Me.fraComposicao.Controls.Add(Me.optComMascara)
        Me.fraComposicao.Controls.Add(Me.optSemMascara)
        Me.fraComposicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraComposicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraComposicao.Location = New System.Drawing.Point(493, 40)
        Me.fraComposicao.Name = "fraComposicao"
        Me.fraComposicao.Size = New System.Drawing.Size(171, 126)
        Me.fraComposicao.TabIndex = 4
        Me.fraComposicao.TabStop = False
        Me.fraComposicao.Text = "Composto de"
        '
        'chkAbreviado
        '
        Me.chkAbreviado.BackColor = System.Drawing.SystemColors.Control
        Me.chkAbreviado.Enabled = False
        Me.chkAbreviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAbreviado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAbreviado.HelpContextID = 273045
        Me.chkAbreviado.Location = New System.Drawing.Point(35, 105)
        Me.chkAbreviado.Name = "chkAbreviado"
        Me.chkAbreviado.Size = New System.Drawing.Size(120, 18)
        Me.chkAbreviado.TabIndex = 8
        Me.chkAbreviado.Text = "Sigla da L&otação"
        Me.chkAbreviado.UseVisualStyleBackColor = False
        '
        'chkNome
        '
        Me.chkNome.BackColor = System.Drawing.SystemColors.Control
        Me.chkNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNome.Location = New System.Drawing.Point(15, 85)
        Me.chkNome.Name = "chkNome"
        Me.chkNome.Size = New System.Drawing.Size(112, 18)
        Me.chkNome.TabIndex = 7
        Me.chkNome.Text = "&Nome da Lotação"
        Me.chkNome.UseVisualStyleBackColor = False
        '
        'chkCodigo
        '
        Me.chkCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCodigo.Location = New System.Drawing.Point(15, 20)
        Me.chkCodigo.Name = "chkCodigo"
        Me.chkCodigo.Size = New System.Drawing.Size(116, 18)
        Me.chkCodigo.TabIndex = 4
        Me.chkCodigo.Text = "&Código da Lotação"
        Me.chkCodigo.UseVisualStyleBackColor = False
        '
        'optComMascara
        '
        Me.optComMascara.BackColor = System.Drawing.SystemColors.Control
        Me.optComMascara.Enabled = False
        Me.optComMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComMascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComMascara.Location = New System.Drawing.Point(35, 40)
        Me.optComMascara.Name = "optComMascara"
        Me.optComMascara.Size = New System.Drawing.Size(91, 18)
        Me.optComMascara.TabIndex = 5
        Me.optComMascara.TabStop = True
        Me.optComMascara.Text = "Com Másca&ra"
        Me.optComMascara.UseVisualStyleBackColor = False
        '
        'optSemMascara
        '
        Me.optSemMascara.BackColor = System.Drawing.SystemColors.Control
        Me.optSemMascara.Enabled = False
        Me.optSemMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSemMascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSemMascara.Location = New System.Drawing.Point(35, 60)
        Me.optSemMascara.Name = "optSemMascara"
        Me.optSemMascara.Size = New System.Drawing.Size(91, 19)
        Me.optSemMascara.TabIndex = 6
        Me.optSemMascara.TabStop = True
        Me.optSemMascara.Text = "Sem Má&scara"
        Me.optSemMascara.UseVisualStyleBackColor = False
        '
        'trgOrgao
        '
        Me.trgOrgao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgOrgao.AutoRedraw = True
        Me.trgOrgao.Editable = True
        Me.trgOrgao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgao.KeyPreview = True
        Grid1_Layout_1_Column_1.Alignment = SUControls.SUGridAlignment.Left
        Grid1_Layout_1_Column_1.Header = "Lotação"
        Grid1_Layout_1_Column_1.HeaderAlign = SUControls.SUGridAlignment.Left
        Grid1_Layout_1_Column_1.LeaveIfEmpty = True
        Grid1_Layout_1_Column_1.LeaveIfZero = True
        Grid1_Layout_1_Column_1.Length = 0
        Grid1_Layout_1_Column_1.Scrollbar = SUControls.SUGridScrollBar.None
        Grid1_Layout_1_Column_1_VListItem_1.Data = "A"
        Grid1_Layout_1_Column_1_VListItem_1.Text = "A"
        Grid1_Layout_1_Column_1_VListItem_2.Data = "S"
        Grid1_Layout_1_Column_1_VListItem_2.Text = "S"
        Grid1_Layout_1_Column_1.VList.Add(Grid1_Layout_1_Column_1_VListItem_1)
        Grid1_Layout_1_Column_1.VList.Add(Grid1_Layout_1_Column_1_VListItem_2)
        Grid1_Layout_1_Column_1.VListDefault = 1
        Grid1_Layout_1_Column_1.VListStyle = SUControls.SUGridVListStyle.Simple
        Grid1_Layout_1_Column_1.Width = 26
        Grid1_Layout_1_Column_1.ZeroIsValid = False
        Grid1_Layout_1_Column_2.Alignment = SUControls.SUGridAlignment.Left
        Grid1_Layout_1_Column_2.Header = "Nome"
        Grid1_Layout_1_Column_2.HeaderAlign = SUControls.SUGridAlignment.Left
        Grid1_Layout_1_Column_2.Length = 0
        Grid1_Layout_1_Column_2.Scrollbar = SUControls.SUGridScrollBar.None
        Grid1_Layout_1_Column_2.VListStyle = SUControls.SUGridVListStyle.Simple
        Grid1_Layout_1_Column_2.Width = 31
        Grid1_Layout_1_Column_2.ZeroIsValid = False
        Grid1_Layout_1_Column_3.Alignment = SUControls.SUGridAlignment.Left
        Grid1_Layout_1_Column_3.Editable = True
        Grid1_Layout_1_Column_3.Header = "Unidade Gestora"
        Grid1_Layout_1_Column_3.HeaderAlign = SUControls.SUGridAlignment.Left
        Grid1_Layout_1_Column_3.Length = 4
        Grid1_Layout_1_Column_3.Required = True
        Grid1_Layout_1_Column_3.Scrollbar = SUControls.SUGridScrollBar.None
        Grid1_Layout_1_Column_3_VListItem_1.Data = "A"
        Grid1_Layout_1_Column_3_VListItem_1.Text = "N"
        Grid1_Layout_1_Column_3_VListItem_2.Data = "O"
        Grid1_Layout_1_Column_3_VListItem_2.Text = "O"
        Grid1_Layout_1_Column_3.VList.Add(Grid1_Layout_1_Column_3_VListItem_1)
        Grid1_Layout_1_Column_3.VList.Add(Grid1_Layout_1_Column_3_VListItem_2)
        Grid1_Layout_1_Column_3.VListDefault = 1
        Grid1_Layout_1_Column_3.VListStyle = SUControls.SUGridVListStyle.Simple
        Grid1_Layout_1_Column_3.Width = 24
        Grid1_Layout_1_Column_3.ZeroIsValid = False
        Grid1_Layout_1.Columns.Add(Grid1_Layout_1_Column_1)
        Grid1_Layout_1.Columns.Add(Grid1_Layout_1_Column_2)
        Grid1_Layout_1.Columns.Add(Grid1_Layout_1_Column_3)
        Me.trgOrgao.Layouts.Add(Grid1_Layout_1)
        Me.trgOrgao.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgOrgao.Location = New System.Drawing.Point(5, 170)
        Me.trgOrgao.Name = "trgOrgao"
        Me.trgOrgao.RemoveEmptyRowOnExit = True
        Me.trgOrgao.Size = New System.Drawing.Size(659, 199)
        Me.trgOrgao.TabIndex = 9
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(671, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'frmSigfisOrgaoLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(671, 372)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraLocalizacao)
        Me.Controls.Add(Me.fraComposicao)
        Me.Controls.Add(Me.trgOrgao)
        Me.HelpContextID = 273000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(305, 432)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSigfisOrgaoLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Unidade Gestora"
        Me.fraLocalizacao.ResumeLayout(False)
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraComposicao.ResumeLayout(False)
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents fraLocalizacao As SUControls.SUFrame
	Public WithEvents optEmpresa As SUControls.SUOptionButton
	Public WithEvents mskCdNivel As SUControls.SUMask
	Public WithEvents optLotacao As SUControls.SUOptionButton
	Public WithEvents fraComposicao As SUControls.SUFrame
	Public WithEvents chkAbreviado As SUControls.SUCheckBox
	Public WithEvents chkNome As SUControls.SUCheckBox
	Public WithEvents chkCodigo As SUControls.SUCheckBox
	Public WithEvents optComMascara As SUControls.SUOptionButton
	Public WithEvents optSemMascara As SUControls.SUOptionButton
	Public WithEvents trgOrgao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
