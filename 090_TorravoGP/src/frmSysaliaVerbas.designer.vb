<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysaliaVerbas
    Inherits frmBase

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
        Dim TgrBaseEmpresa_Colunas1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TgrBaseEmpresa_Colunas2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TgrBaseEmpresa_Colunas3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TgrBaseEmpresa_Colunas4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TgrBaseEmpresa_Linhas1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim TrgContribuicao_Colunas1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TrgContribuicao_Colunas2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TrgContribuicao_Colunas3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TrgContribuicao_Colunas4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TrgContribuicao_Linhas1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoFundo = New SUControls.SUComboBox()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picRemuneracao = New SUControls.SUPictureBox()
        Me.fraRemuneracao = New SUControls.SUFrame()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.tgrBaseEmpresa = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picPensao = New SUControls.SUPictureBox()
        Me.fraPensao = New SUControls.SUFrame()
        Me.TrgContribuicao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemuneracao.SuspendLayout()
        Me.fraRemuneracao.SuspendLayout()
        CType(Me.tgrBaseEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picPensao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPensao.SuspendLayout()
        Me.fraPensao.SuspendLayout()
        CType(Me.TrgContribuicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoFundo
        '
        Me.cboTipoFundo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFundo.Location = New System.Drawing.Point(168, 53)
        Me.cboTipoFundo.Name = "cboTipoFundo"
        Me.cboTipoFundo.Size = New System.Drawing.Size(276, 21)
        Me.cboTipoFundo.TabIndex = 2
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(8, 99)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(618, 301)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0S
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 3
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picRemuneracao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(610, 273)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Empresa"
        '
        'picRemuneracao
        '
        Me.picRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.picRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picRemuneracao.Controls.Add(Me.fraRemuneracao)
        Me.picRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemuneracao.ForeColor = System.Drawing.SystemColors.Control
        Me.picRemuneracao.HelpContextID = 235410
        Me.picRemuneracao.Location = New System.Drawing.Point(4, 4)
        Me.picRemuneracao.Name = "picRemuneracao"
        Me.picRemuneracao.ScaleHeight = 4177.495!
        Me.picRemuneracao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picRemuneracao.ScaleWidth = 8956.519!
        Me.picRemuneracao.Size = New System.Drawing.Size(593, 261)
        Me.picRemuneracao.TabIndex = 4
        Me.picRemuneracao.TabStop = False
        '
        'fraRemuneracao
        '
        Me.fraRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRemuneracao.Controls.Add(Me.ocxTabAssist1)
        Me.fraRemuneracao.Controls.Add(Me.tgrBaseEmpresa)
        Me.fraRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRemuneracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRemuneracao.Location = New System.Drawing.Point(2, 4)
        Me.fraRemuneracao.Name = "fraRemuneracao"
        Me.fraRemuneracao.Size = New System.Drawing.Size(588, 252)
        Me.fraRemuneracao.TabIndex = 5
        Me.fraRemuneracao.TabStop = False
        Me.fraRemuneracao.Text = "Verbas de Base"
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(536, 224)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 7
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = 0S
        '
        'tgrBaseEmpresa
        '
        Me.tgrBaseEmpresa.AutoRedraw = True
        Me.tgrBaseEmpresa.Editable = True
        Me.tgrBaseEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrBaseEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBaseEmpresa.HelpContextID = 274021
        Me.tgrBaseEmpresa.KeyPreview = True
        TgrBaseEmpresa_Colunas1.Alignment = SUControls.SUGridAlignment.[Default]
        TgrBaseEmpresa_Colunas1.DataType = SUControls.SUGridColumnDataType.Number
        TgrBaseEmpresa_Colunas1.Editable = True
        TgrBaseEmpresa_Colunas1.Field = "cdVerba"
        TgrBaseEmpresa_Colunas1.Header = "Verba"
        TgrBaseEmpresa_Colunas1.LeaveIfEmpty = True
        TgrBaseEmpresa_Colunas1.LeaveIfZero = True
        TgrBaseEmpresa_Colunas1.Length = 4
        TgrBaseEmpresa_Colunas1.Mask = "####"
        TgrBaseEmpresa_Colunas1.Required = True
        TgrBaseEmpresa_Colunas1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        TgrBaseEmpresa_Colunas1.VList.Add(SUGridVListItem1)
        TgrBaseEmpresa_Colunas1.VList.Add(SUGridVListItem2)
        TgrBaseEmpresa_Colunas1.VList.Add(SUGridVListItem3)
        TgrBaseEmpresa_Colunas1.VListDefault = 1
        TgrBaseEmpresa_Colunas1.VListStyle = 0
        TgrBaseEmpresa_Colunas1.Width = 12
        TgrBaseEmpresa_Colunas1.ZeroIsValid = False
        TgrBaseEmpresa_Colunas2.Alignment = SUControls.SUGridAlignment.Left
        TgrBaseEmpresa_Colunas2.Field = "dsVerba"
        TgrBaseEmpresa_Colunas2.Header = "Descrição"
        TgrBaseEmpresa_Colunas2.Length = 0
        TgrBaseEmpresa_Colunas2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        TgrBaseEmpresa_Colunas2.VList.Add(SUGridVListItem4)
        TgrBaseEmpresa_Colunas2.VListDefault = 1
        TgrBaseEmpresa_Colunas2.VListStyle = 0
        TgrBaseEmpresa_Colunas2.Width = 50
        TgrBaseEmpresa_Colunas2.ZeroIsValid = False
        TgrBaseEmpresa_Colunas3.Editable = True
        TgrBaseEmpresa_Colunas3.Header = "(+/-)"
        TgrBaseEmpresa_Colunas3.HeaderAlign = SUControls.SUGridAlignment.Left
        TgrBaseEmpresa_Colunas3.Length = 1
        TgrBaseEmpresa_Colunas3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem5.Data = "A"
        SUGridVListItem5.Text = "A"
        TgrBaseEmpresa_Colunas3.VList.Add(SUGridVListItem5)
        TgrBaseEmpresa_Colunas3.VListDefault = 1
        TgrBaseEmpresa_Colunas3.VListStyle = 0
        TgrBaseEmpresa_Colunas3.Width = 5
        TgrBaseEmpresa_Colunas3.ZeroIsValid = False
        TgrBaseEmpresa_Colunas4.Editable = True
        TgrBaseEmpresa_Colunas4.Header = "Valor Mensal/Integral"
        TgrBaseEmpresa_Colunas4.Length = 0
        TgrBaseEmpresa_Colunas4.Required = True
        TgrBaseEmpresa_Colunas4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "A"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        TgrBaseEmpresa_Colunas4.VList.Add(SUGridVListItem6)
        TgrBaseEmpresa_Colunas4.VList.Add(SUGridVListItem7)
        TgrBaseEmpresa_Colunas4.VListDefault = 1
        TgrBaseEmpresa_Colunas4.VListStyle = 0
        TgrBaseEmpresa_Colunas4.Width = 26
        TgrBaseEmpresa_Colunas4.ZeroIsValid = False
        TgrBaseEmpresa_Linhas1.Columns.Add(TgrBaseEmpresa_Colunas1)
        TgrBaseEmpresa_Linhas1.Columns.Add(TgrBaseEmpresa_Colunas2)
        TgrBaseEmpresa_Linhas1.Columns.Add(TgrBaseEmpresa_Colunas3)
        TgrBaseEmpresa_Linhas1.Columns.Add(TgrBaseEmpresa_Colunas4)
        Me.tgrBaseEmpresa.Layouts.Add(TgrBaseEmpresa_Linhas1)
        Me.tgrBaseEmpresa.LineInsertType = SUControls.SUGridLineInsertType.CurrentLine
        Me.tgrBaseEmpresa.Location = New System.Drawing.Point(2, 12)
        Me.tgrBaseEmpresa.Name = "tgrBaseEmpresa"
        Me.tgrBaseEmpresa.RemoveEmptyRowOnExit = True
        Me.tgrBaseEmpresa.Size = New System.Drawing.Size(583, 232)
        Me.tgrBaseEmpresa.TabIndex = 6
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picPensao)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(610, 273)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Empregado"
        '
        'picPensao
        '
        Me.picPensao.BackColor = System.Drawing.SystemColors.Control
        Me.picPensao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picPensao.Controls.Add(Me.fraPensao)
        Me.picPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPensao.ForeColor = System.Drawing.SystemColors.Control
        Me.picPensao.HelpContextID = 235400
        Me.picPensao.Location = New System.Drawing.Point(4, 4)
        Me.picPensao.Name = "picPensao"
        Me.picPensao.ScaleHeight = 4177.611!
        Me.picPensao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPensao.ScaleWidth = 8971.674!
        Me.picPensao.Size = New System.Drawing.Size(594, 261)
        Me.picPensao.TabIndex = 8
        Me.picPensao.TabStop = False
        '
        'fraPensao
        '
        Me.fraPensao.BackColor = System.Drawing.SystemColors.Control
        Me.fraPensao.Controls.Add(Me.TrgContribuicao)
        Me.fraPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPensao.Location = New System.Drawing.Point(2, 4)
        Me.fraPensao.Name = "fraPensao"
        Me.fraPensao.Size = New System.Drawing.Size(589, 252)
        Me.fraPensao.TabIndex = 9
        Me.fraPensao.TabStop = False
        Me.fraPensao.Text = "Verbas de Contribuição"
        '
        'TrgContribuicao
        '
        Me.TrgContribuicao.AutoRedraw = True
        Me.TrgContribuicao.Editable = True
        Me.TrgContribuicao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgContribuicao.HelpContextID = 274011
        Me.TrgContribuicao.KeyPreview = True
        TrgContribuicao_Colunas1.Alignment = SUControls.SUGridAlignment.[Default]
        TrgContribuicao_Colunas1.DataType = SUControls.SUGridColumnDataType.Number
        TrgContribuicao_Colunas1.Editable = True
        TrgContribuicao_Colunas1.Field = "cdVerba"
        TrgContribuicao_Colunas1.Header = "Verba"
        TrgContribuicao_Colunas1.LeaveIfEmpty = True
        TrgContribuicao_Colunas1.LeaveIfZero = True
        TrgContribuicao_Colunas1.Length = 4
        TrgContribuicao_Colunas1.Mask = "####"
        TrgContribuicao_Colunas1.Required = True
        TrgContribuicao_Colunas1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem8.Data = "N"
        SUGridVListItem8.Text = "A"
        SUGridVListItem9.Data = "O"
        SUGridVListItem9.Text = "O"
        SUGridVListItem10.Data = "S"
        SUGridVListItem10.Text = "S"
        TrgContribuicao_Colunas1.VList.Add(SUGridVListItem8)
        TrgContribuicao_Colunas1.VList.Add(SUGridVListItem9)
        TrgContribuicao_Colunas1.VList.Add(SUGridVListItem10)
        TrgContribuicao_Colunas1.VListDefault = 1
        TrgContribuicao_Colunas1.VListStyle = 0
        TrgContribuicao_Colunas1.Width = 12
        TrgContribuicao_Colunas1.ZeroIsValid = False
        TrgContribuicao_Colunas2.Alignment = SUControls.SUGridAlignment.Left
        TrgContribuicao_Colunas2.Field = "dsVerba"
        TrgContribuicao_Colunas2.Header = "Descrição"
        TrgContribuicao_Colunas2.Length = 0
        TrgContribuicao_Colunas2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem11.Data = "A"
        SUGridVListItem11.Text = "A"
        TrgContribuicao_Colunas2.VList.Add(SUGridVListItem11)
        TrgContribuicao_Colunas2.VListDefault = 1
        TrgContribuicao_Colunas2.VListStyle = 0
        TrgContribuicao_Colunas2.Width = 52
        TrgContribuicao_Colunas2.ZeroIsValid = False
        TrgContribuicao_Colunas3.Editable = True
        TrgContribuicao_Colunas3.Header = "(+/-)"
        TrgContribuicao_Colunas3.HeaderAlign = SUControls.SUGridAlignment.Left
        TrgContribuicao_Colunas3.Length = 1
        TrgContribuicao_Colunas3.Required = True
        TrgContribuicao_Colunas3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem12.Data = "A"
        SUGridVListItem12.Text = "A"
        SUGridVListItem13.Data = "O"
        SUGridVListItem13.Text = "O"
        TrgContribuicao_Colunas3.VList.Add(SUGridVListItem12)
        TrgContribuicao_Colunas3.VList.Add(SUGridVListItem13)
        TrgContribuicao_Colunas3.VListDefault = 1
        TrgContribuicao_Colunas3.VListStyle = 0
        TrgContribuicao_Colunas3.Width = 5
        TrgContribuicao_Colunas3.ZeroIsValid = False
        TrgContribuicao_Colunas4.Editable = True
        TrgContribuicao_Colunas4.Header = "Valor Mensal/Integral"
        TrgContribuicao_Colunas4.Length = 0
        TrgContribuicao_Colunas4.Required = True
        TrgContribuicao_Colunas4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem14.Data = "A"
        SUGridVListItem14.Text = "O"
        SUGridVListItem15.Data = "O"
        SUGridVListItem15.Text = "O"
        TrgContribuicao_Colunas4.VList.Add(SUGridVListItem14)
        TrgContribuicao_Colunas4.VList.Add(SUGridVListItem15)
        TrgContribuicao_Colunas4.VListDefault = 1
        TrgContribuicao_Colunas4.VListStyle = 0
        TrgContribuicao_Colunas4.Width = 22
        TrgContribuicao_Colunas4.ZeroIsValid = False
        TrgContribuicao_Linhas1.Columns.Add(TrgContribuicao_Colunas1)
        TrgContribuicao_Linhas1.Columns.Add(TrgContribuicao_Colunas2)
        TrgContribuicao_Linhas1.Columns.Add(TrgContribuicao_Colunas3)
        TrgContribuicao_Linhas1.Columns.Add(TrgContribuicao_Colunas4)
        Me.TrgContribuicao.Layouts.Add(TrgContribuicao_Linhas1)
        Me.TrgContribuicao.LineInsertType = SUControls.SUGridLineInsertType.CurrentLine
        Me.TrgContribuicao.Location = New System.Drawing.Point(2, 12)
        Me.TrgContribuicao.Name = "TrgContribuicao"
        Me.TrgContribuicao.RemoveEmptyRowOnExit = True
        Me.TrgContribuicao.Size = New System.Drawing.Size(583, 232)
        Me.TrgContribuicao.TabIndex = 10
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(634, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(23, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Fundo Previdência:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSysaliaVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(634, 440)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoFundo)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 274000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(130, 24)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSysaliaVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemuneracao.ResumeLayout(False)
        Me.fraRemuneracao.ResumeLayout(False)
        CType(Me.tgrBaseEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picPensao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPensao.ResumeLayout(False)
        Me.fraPensao.ResumeLayout(False)
        CType(Me.TrgContribuicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTipoFundo As SUControls.SUComboBox
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picRemuneracao As SUControls.SUPictureBox
    Public WithEvents fraRemuneracao As SUControls.SUFrame
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents tgrBaseEmpresa As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picPensao As SUControls.SUPictureBox
    Public WithEvents fraPensao As SUControls.SUFrame
    Public WithEvents TrgContribuicao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel

End Class
