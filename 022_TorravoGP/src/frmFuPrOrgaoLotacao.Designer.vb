<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuPrOrgaoLotacao
#Region "Windows Form Designer generated code "
	'Form invalida a limpeza de componentes em seu método Dispose.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Exigido pelo Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents fraLocalizacao As SUControls.SUFrame
	Public WithEvents optEmpresa As SUControls.SUOptionButton
	Public WithEvents mskCdNivel As SUControls.SUMask
	Public WithEvents txtCdLocalizacao As SUControls.SUMask
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents lblDsNivel As SUControls.SULabel
	Public WithEvents fraComposicao As SUControls.SUFrame
    Public WithEvents chkAbreviado As SUControls.SUCheckBox
    Public WithEvents chkNome As SUControls.SUCheckBox
    Public WithEvents chkCodigo As SUControls.SUCheckBox
    Public WithEvents optComMascara As SUControls.SUOptionButton
	Public WithEvents optSemMascara As SUControls.SUOptionButton
	Public WithEvents trgOrgao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraLocalizacao = New SUControls.SUFrame()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.txtCdLocalizacao = New SUControls.SUMask()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.lblDsNivel = New SUControls.SULabel()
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
        CType(Me.txtCdLocalizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraComposicao.SuspendLayout()
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraLocalizacao
        '
        Me.fraLocalizacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraLocalizacao.Controls.Add(Me.optEmpresa)
        Me.fraLocalizacao.Controls.Add(Me.mskCdNivel)
        Me.fraLocalizacao.Controls.Add(Me.txtCdLocalizacao)
        Me.fraLocalizacao.Controls.Add(Me.optLotacao)
        Me.fraLocalizacao.Controls.Add(Me.lblDsNivel)
        Me.fraLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLocalizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLocalizacao.Location = New System.Drawing.Point(5, 36)
        Me.fraLocalizacao.Name = "fraLocalizacao"
        Me.fraLocalizacao.Size = New System.Drawing.Size(476, 126)
        Me.fraLocalizacao.TabIndex = 1
        Me.fraLocalizacao.TabStop = False
        Me.fraLocalizacao.Text = "Localização por"
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.Location = New System.Drawing.Point(10, 25)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(93, 18)
        Me.optEmpresa.TabIndex = 0
        Me.optEmpresa.Text = "E&mpresa"
        Me.optEmpresa.UseVisualStyleBackColor = False
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(32, 100)
        Me.mskCdNivel.Mask = "###0"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdNivel.Size = New System.Drawing.Size(100, 20)
        Me.mskCdNivel.TabIndex = 3
        Me.mskCdNivel.Visible = False
        '
        'txtCdLocalizacao
        '
        Me.txtCdLocalizacao.ConsiderNullAsZero = False
        Me.txtCdLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLocalizacao.KeyPreview = True
        Me.txtCdLocalizacao.Location = New System.Drawing.Point(70, 45)
        Me.txtCdLocalizacao.MaxLength = 20
        Me.txtCdLocalizacao.Name = "txtCdLocalizacao"
        Me.txtCdLocalizacao.Size = New System.Drawing.Size(396, 20)
        Me.txtCdLocalizacao.TabIndex = 1
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(10, 75)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(83, 19)
        Me.optLotacao.TabIndex = 2
        Me.optLotacao.Text = "L&otação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'lblDsNivel
        '
        Me.lblDsNivel.BackColor = System.Drawing.Color.White
        Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsNivel.Location = New System.Drawing.Point(135, 102)
        Me.lblDsNivel.Name = "lblDsNivel"
        Me.lblDsNivel.Size = New System.Drawing.Size(336, 18)
        Me.lblDsNivel.TabIndex = 11
        Me.lblDsNivel.Visible = False
        '
        'fraComposicao
        '
        Me.fraComposicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraComposicao.Controls.Add(Me.chkAbreviado)
        Me.fraComposicao.Controls.Add(Me.chkNome)
        Me.fraComposicao.Controls.Add(Me.chkCodigo)
        Me.fraComposicao.Controls.Add(Me.optComMascara)
        Me.fraComposicao.Controls.Add(Me.optSemMascara)
        Me.fraComposicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraComposicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraComposicao.Location = New System.Drawing.Point(485, 36)
        Me.fraComposicao.Name = "fraComposicao"
        Me.fraComposicao.Size = New System.Drawing.Size(136, 126)
        Me.fraComposicao.TabIndex = 5
        Me.fraComposicao.TabStop = False
        Me.fraComposicao.Text = "Composto de"
        '
        'chkAbreviado
        '
        Me.chkAbreviado.BackColor = System.Drawing.SystemColors.Control
        Me.chkAbreviado.Enabled = False
        Me.chkAbreviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAbreviado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAbreviado.Location = New System.Drawing.Point(35, 105)
        Me.chkAbreviado.Name = "chkAbreviado"
        Me.chkAbreviado.Size = New System.Drawing.Size(106, 18)
        Me.chkAbreviado.TabIndex = 9
        Me.chkAbreviado.Text = "Sigla L&otação"
        Me.chkAbreviado.UseVisualStyleBackColor = False
        '
        'chkNome
        '
        Me.chkNome.BackColor = System.Drawing.SystemColors.Control
        Me.chkNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNome.Location = New System.Drawing.Point(15, 85)
        Me.chkNome.Name = "chkNome"
        Me.chkNome.Size = New System.Drawing.Size(127, 18)
        Me.chkNome.TabIndex = 8
        Me.chkNome.Text = "&Nome Lotação"
        Me.chkNome.UseVisualStyleBackColor = False
        '
        'chkCodigo
        '
        Me.chkCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCodigo.Location = New System.Drawing.Point(15, 20)
        Me.chkCodigo.Name = "chkCodigo"
        Me.chkCodigo.Size = New System.Drawing.Size(126, 18)
        Me.chkCodigo.TabIndex = 5
        Me.chkCodigo.Text = "&Código Lotação"
        Me.chkCodigo.UseVisualStyleBackColor = False
        '
        'optComMascara
        '
        Me.optComMascara.BackColor = System.Drawing.SystemColors.Control
        Me.optComMascara.Enabled = False
        Me.optComMascara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComMascara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComMascara.Location = New System.Drawing.Point(35, 39)
        Me.optComMascara.Name = "optComMascara"
        Me.optComMascara.Size = New System.Drawing.Size(108, 18)
        Me.optComMascara.TabIndex = 6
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
        Me.optSemMascara.Size = New System.Drawing.Size(106, 19)
        Me.optSemMascara.TabIndex = 7
        Me.optSemMascara.TabStop = True
        Me.optSemMascara.Text = "Sem Má&scara"
        Me.optSemMascara.UseVisualStyleBackColor = False
        '
        'trgOrgao
        '
        Me.trgOrgao.AutoRedraw = True
        Me.trgOrgao.Editable = True
        Me.trgOrgao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Header = "Lotação"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 30
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn1.Width = 26
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn2.Width = 39
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Código Localização"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 40
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.Standard
        SUGridColumn3.Width = 20
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgOrgao.Layouts.Add(SUGridLayout1)
        Me.trgOrgao.LineInsertType = SUControls.SUGridLineInsertType.Line
        Me.trgOrgao.Location = New System.Drawing.Point(4, 166)
        Me.trgOrgao.Name = "trgOrgao"
        Me.trgOrgao.RemoveEmptyRowOnExit = True
        Me.trgOrgao.Size = New System.Drawing.Size(617, 196)
        Me.trgOrgao.TabIndex = 10
        Me.trgOrgao.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'frmFuPrOrgaoLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 362)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraLocalizacao)
        Me.Controls.Add(Me.fraComposicao)
        Me.Controls.Add(Me.trgOrgao)
        Me.HelpContextID = 99393
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(89, 71)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFuPrOrgaoLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Localização"
        Me.fraLocalizacao.ResumeLayout(False)
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdLocalizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraComposicao.ResumeLayout(False)
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
