<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCertidao
    Inherits Torravo.GP.frmBase

    'Descarte de formulário substituto para limpar a lista de componentes.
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCertidao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraGera_002 = New SUControls.SUFrame()
        Me.chkExceto = New SUControls.SUCheckBox()
        Me.cmdP = New SUControls.SUCommandButton()
        Me.cmdN = New SUControls.SUCommandButton()
        Me.cmdT = New SUControls.SUCommandButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picAto = New SUControls.SUPictureBox()
        Me.tgrAto = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picEfetividade = New SUControls.SUPictureBox()
        Me.tgrEfetiv = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picDocto = New SUControls.SUPictureBox()
        Me.tgrDocto = New SUControls.SUGrid()
        Me.fraGera_001 = New SUControls.SUFrame()
        Me.optNroInformado = New SUControls.SUOptionButton()
        Me.optNroAutomatico = New SUControls.SUOptionButton()
        Me.mskNrCertidao = New SUControls.SUMask()
        Me.fraGera_000 = New SUControls.SUFrame()
        Me.cboEmiteGrade = New SUControls.SUComboBox()
        Me.mskcdTextoGrade = New SUControls.SUMask()
        Me.lblSequencia_003 = New SUControls.SULabel()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskdtAte = New SUControls.SUMask()
        Me.cboClassificacao = New SUControls.SUComboBox()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblSequencia_001 = New SUControls.SULabel()
        Me.fraGera_002.SuspendLayout()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picAto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAto.SuspendLayout()
        CType(Me.tgrAto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picEfetividade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picEfetividade.SuspendLayout()
        CType(Me.tgrEfetiv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDocto.SuspendLayout()
        CType(Me.tgrDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera_001.SuspendLayout()
        CType(Me.mskNrCertidao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera_000.SuspendLayout()
        CType(Me.mskcdTextoGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraGera_002
        '
        Me.fraGera_002.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera_002.Controls.Add(Me.chkExceto)
        Me.fraGera_002.Controls.Add(Me.cmdP)
        Me.fraGera_002.Controls.Add(Me.cmdN)
        Me.fraGera_002.Controls.Add(Me.cmdT)
        Me.fraGera_002.Controls.Add(Me.picTabs)
        Me.fraGera_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera_002.Location = New System.Drawing.Point(16, 232)
        Me.fraGera_002.Name = "fraGera_002"
        Me.fraGera_002.Size = New System.Drawing.Size(481, 171)
        Me.fraGera_002.TabIndex = 9
        Me.fraGera_002.TabStop = False
        Me.fraGera_002.Text = "Seleciona"
        '
        'chkExceto
        '
        Me.chkExceto.BackColor = System.Drawing.SystemColors.Control
        Me.chkExceto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExceto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExceto.Location = New System.Drawing.Point(132, 11)
        Me.chkExceto.Name = "chkExceto"
        Me.chkExceto.Size = New System.Drawing.Size(271, 18)
        Me.chkExceto.TabIndex = 9
        Me.chkExceto.Text = "Sele&cionar Todos Exceto as Opções para Seleção"
        Me.chkExceto.UseVisualStyleBackColor = False
        '
        'cmdP
        '
        Me.cmdP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP.Location = New System.Drawing.Point(-144, 40)
        Me.cmdP.Name = "cmdP"
        Me.cmdP.Size = New System.Drawing.Size(51, 17)
        Me.cmdP.TabIndex = 27
        Me.cmdP.Text = "&P"
        Me.cmdP.UseVisualStyleBackColor = False
        '
        'cmdN
        '
        Me.cmdN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdN.Location = New System.Drawing.Point(-168, 11)
        Me.cmdN.Name = "cmdN"
        Me.cmdN.Size = New System.Drawing.Size(51, 17)
        Me.cmdN.TabIndex = 26
        Me.cmdN.Text = "&N"
        Me.cmdN.UseVisualStyleBackColor = False
        '
        'cmdT
        '
        Me.cmdT.BackColor = System.Drawing.SystemColors.Control
        Me.cmdT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdT.Location = New System.Drawing.Point(-148, 71)
        Me.cmdT.Name = "cmdT"
        Me.cmdT.Size = New System.Drawing.Size(51, 17)
        Me.cmdT.TabIndex = 25
        Me.cmdT.Text = "&T"
        Me.cmdT.UseVisualStyleBackColor = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(12, 28)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(457, 138)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 21
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picAto)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(449, 110)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Ato"
        '
        'picAto
        '
        Me.picAto.BackColor = System.Drawing.Color.Yellow
        Me.picAto.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picAto.Controls.Add(Me.tgrAto)
        Me.picAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAto.ForeColor = System.Drawing.SystemColors.Control
        Me.picAto.Location = New System.Drawing.Point(4, 4)
        Me.picAto.Name = "picAto"
        Me.picAto.Size = New System.Drawing.Size(428, 111)
        Me.picAto.TabIndex = 10
        Me.picAto.TabStop = False
        '
        'tgrAto
        '
        Me.tgrAto.AutoRedraw = True
        Me.tgrAto.Editable = True
        Me.tgrAto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.tgrAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAto.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Int2
        SuGridColumn1.Editable = True
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Tipo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "A"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Field = "dsVerba"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 50
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.tgrAto.Layouts.Add(SuGridLayout1)
        Me.tgrAto.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentPosition
        Me.tgrAto.Location = New System.Drawing.Point(8, 0)
        Me.tgrAto.Name = "tgrAto"
        Me.tgrAto.Size = New System.Drawing.Size(416, 106)
        Me.tgrAto.TabIndex = 10
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picEfetividade)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(449, 110)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Efetividade"
        '
        'picEfetividade
        '
        Me.picEfetividade.BackColor = System.Drawing.Color.Lime
        Me.picEfetividade.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEfetividade.Controls.Add(Me.tgrEfetiv)
        Me.picEfetividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEfetividade.ForeColor = System.Drawing.SystemColors.Control
        Me.picEfetividade.Location = New System.Drawing.Point(4, 4)
        Me.picEfetividade.Name = "picEfetividade"
        Me.picEfetividade.Size = New System.Drawing.Size(428, 111)
        Me.picEfetividade.TabIndex = 11
        Me.picEfetividade.TabStop = False
        '
        'tgrEfetiv
        '
        Me.tgrEfetiv.AutoRedraw = True
        Me.tgrEfetiv.Editable = True
        Me.tgrEfetiv.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.tgrEfetiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrEfetiv.KeyPreview = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Int2
        SuGridColumn4.Editable = True
        SuGridColumn4.Field = "cdVerba"
        SuGridColumn4.Header = "Tipo"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "####"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem5.Data = "N"
        SuGridVListItem5.Text = "A"
        SuGridVListItem6.Data = "O"
        SuGridVListItem6.Text = "O"
        SuGridVListItem7.Data = "S"
        SuGridVListItem7.Text = "S"
        SuGridColumn4.VList.Add(SuGridVListItem5)
        SuGridColumn4.VList.Add(SuGridVListItem6)
        SuGridColumn4.VList.Add(SuGridVListItem7)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 12
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.Field = "dsVerba"
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem8.Data = "A"
        SuGridVListItem8.Text = "A"
        SuGridColumn5.VList.Add(SuGridVListItem8)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 50
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        Me.tgrEfetiv.Layouts.Add(SuGridLayout2)
        Me.tgrEfetiv.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentPosition
        Me.tgrEfetiv.Location = New System.Drawing.Point(8, 2)
        Me.tgrEfetiv.Name = "tgrEfetiv"
        Me.tgrEfetiv.Size = New System.Drawing.Size(416, 106)
        Me.tgrEfetiv.TabIndex = 11
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picDocto)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(449, 110)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Documento"
        '
        'picDocto
        '
        Me.picDocto.BackColor = System.Drawing.Color.Cyan
        Me.picDocto.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picDocto.Controls.Add(Me.tgrDocto)
        Me.picDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDocto.ForeColor = System.Drawing.SystemColors.Control
        Me.picDocto.Location = New System.Drawing.Point(4, 4)
        Me.picDocto.Name = "picDocto"
        Me.picDocto.Size = New System.Drawing.Size(428, 111)
        Me.picDocto.TabIndex = 12
        Me.picDocto.TabStop = False
        '
        'tgrDocto
        '
        Me.tgrDocto.AutoRedraw = True
        Me.tgrDocto.Editable = True
        Me.tgrDocto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.tgrDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDocto.KeyPreview = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Int2
        SuGridColumn6.Editable = True
        SuGridColumn6.Field = "cdVerba"
        SuGridColumn6.Header = "Tipo"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "####"
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem9.Data = "N"
        SuGridVListItem9.Text = "A"
        SuGridVListItem10.Data = "O"
        SuGridVListItem10.Text = "O"
        SuGridVListItem11.Data = "S"
        SuGridVListItem11.Text = "S"
        SuGridColumn6.VList.Add(SuGridVListItem9)
        SuGridColumn6.VList.Add(SuGridVListItem10)
        SuGridColumn6.VList.Add(SuGridVListItem11)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 12
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.Field = "dsVerba"
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem12.Data = "A"
        SuGridVListItem12.Text = "A"
        SuGridColumn7.VList.Add(SuGridVListItem12)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 50
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn6)
        SuGridLayout3.Columns.Add(SuGridColumn7)
        Me.tgrDocto.Layouts.Add(SuGridLayout3)
        Me.tgrDocto.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentPosition
        Me.tgrDocto.Location = New System.Drawing.Point(8, 2)
        Me.tgrDocto.Name = "tgrDocto"
        Me.tgrDocto.Size = New System.Drawing.Size(416, 106)
        Me.tgrDocto.TabIndex = 12
        '
        'fraGera_001
        '
        Me.fraGera_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera_001.Controls.Add(Me.optNroInformado)
        Me.fraGera_001.Controls.Add(Me.optNroAutomatico)
        Me.fraGera_001.Controls.Add(Me.mskNrCertidao)
        Me.fraGera_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera_001.Location = New System.Drawing.Point(16, 118)
        Me.fraGera_001.Name = "fraGera_001"
        Me.fraGera_001.Size = New System.Drawing.Size(481, 43)
        Me.fraGera_001.TabIndex = 4
        Me.fraGera_001.TabStop = False
        Me.fraGera_001.Text = "Número da Certidão"
        '
        'optNroInformado
        '
        Me.optNroInformado.BackColor = System.Drawing.SystemColors.Control
        Me.optNroInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNroInformado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNroInformado.Location = New System.Drawing.Point(179, 18)
        Me.optNroInformado.Name = "optNroInformado"
        Me.optNroInformado.Size = New System.Drawing.Size(80, 18)
        Me.optNroInformado.TabIndex = 5
        Me.optNroInformado.Text = "In&formada"
        Me.optNroInformado.UseVisualStyleBackColor = False
        '
        'optNroAutomatico
        '
        Me.optNroAutomatico.BackColor = System.Drawing.SystemColors.Control
        Me.optNroAutomatico.Checked = True
        Me.optNroAutomatico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNroAutomatico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNroAutomatico.Location = New System.Drawing.Point(77, 18)
        Me.optNroAutomatico.Name = "optNroAutomatico"
        Me.optNroAutomatico.Size = New System.Drawing.Size(83, 18)
        Me.optNroAutomatico.TabIndex = 4
        Me.optNroAutomatico.TabStop = True
        Me.optNroAutomatico.Text = "Automá&tica"
        Me.optNroAutomatico.UseVisualStyleBackColor = False
        '
        'mskNrCertidao
        '
        Me.mskNrCertidao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrCertidao.Caption = "Nr. da Certidão:"
        Me.mskNrCertidao.ConsiderNullAsZero = False
        Me.mskNrCertidao.DataType = SUControls.SUMaskDataType.Byte
        Me.mskNrCertidao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCertidao.KeyPreview = True
        Me.mskNrCertidao.Location = New System.Drawing.Point(275, 16)
        Me.mskNrCertidao.Mask = "#######0"
        Me.mskNrCertidao.Name = "mskNrCertidao"
        Me.mskNrCertidao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrCertidao.Size = New System.Drawing.Size(169, 20)
        Me.mskNrCertidao.TabIndex = 6
        '
        'fraGera_000
        '
        Me.fraGera_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera_000.Controls.Add(Me.cboEmiteGrade)
        Me.fraGera_000.Controls.Add(Me.mskcdTextoGrade)
        Me.fraGera_000.Controls.Add(Me.lblSequencia_003)
        Me.fraGera_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera_000.Location = New System.Drawing.Point(16, 160)
        Me.fraGera_000.Name = "fraGera_000"
        Me.fraGera_000.Size = New System.Drawing.Size(481, 71)
        Me.fraGera_000.TabIndex = 7
        Me.fraGera_000.TabStop = False
        Me.fraGera_000.Text = "Efetividade"
        '
        'cboEmiteGrade
        '
        Me.cboEmiteGrade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmiteGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmiteGrade.Location = New System.Drawing.Point(89, 41)
        Me.cboEmiteGrade.Name = "cboEmiteGrade"
        Me.cboEmiteGrade.Size = New System.Drawing.Size(203, 21)
        Me.cboEmiteGrade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEmiteGrade.TabIndex = 8
        '
        'mskcdTextoGrade
        '
        Me.mskcdTextoGrade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTextoGrade.Caption = "Texto da Grade:"
        Me.mskcdTextoGrade.ConsiderNullAsZero = False
        Me.mskcdTextoGrade.DataType = SUControls.SUMaskDataType.Byte
        Me.mskcdTextoGrade.DescriptionLength = CType(25, Short)
        Me.mskcdTextoGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTextoGrade.HelpButton = True
        Me.mskcdTextoGrade.KeyPreview = True
        Me.mskcdTextoGrade.Location = New System.Drawing.Point(2, 15)
        Me.mskcdTextoGrade.Mask = "##0"
        Me.mskcdTextoGrade.Name = "mskcdTextoGrade"
        Me.mskcdTextoGrade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTextoGrade.Size = New System.Drawing.Size(426, 20)
        Me.mskcdTextoGrade.TabIndex = 7
        '
        'lblSequencia_003
        '
        Me.lblSequencia_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSequencia_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_003.Location = New System.Drawing.Point(10, 44)
        Me.lblSequencia_003.Name = "lblSequencia_003"
        Me.lblSequencia_003.Size = New System.Drawing.Size(77, 13)
        Me.lblSequencia_003.TabIndex = 28
        Me.lblSequencia_003.Text = "Emissão:"
        Me.lblSequencia_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.SDate
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(166, 96)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtDe.Size = New System.Drawing.Size(119, 20)
        Me.mskDtDe.TabIndex = 2
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.SDate
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(292, 96)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtAte.Size = New System.Drawing.Size(111, 20)
        Me.mskdtAte.TabIndex = 3
        '
        'cboClassificacao
        '
        Me.cboClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacao.Location = New System.Drawing.Point(202, 71)
        Me.cboClassificacao.Name = "cboClassificacao"
        Me.cboClassificacao.Size = New System.Drawing.Size(203, 21)
        Me.cboClassificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboClassificacao.TabIndex = 1
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTexto.Caption = "Texto da Certidão:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Byte
        Me.mskCdTexto.DescriptionLength = CType(22, Short)
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(106, 46)
        Me.mskCdTexto.Mask = "##0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTexto.Size = New System.Drawing.Size(408, 20)
        Me.mskCdTexto.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "U"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Atualiza"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(515, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'lblSequencia_001
        '
        Me.lblSequencia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSequencia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_001.Location = New System.Drawing.Point(14, 73)
        Me.lblSequencia_001.Name = "lblSequencia_001"
        Me.lblSequencia_001.Size = New System.Drawing.Size(185, 19)
        Me.lblSequencia_001.TabIndex = 14
        Me.lblSequencia_001.Text = "Classsificação dos Atos Legais:"
        Me.lblSequencia_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCertidao
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(515, 430)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraGera_002)
        Me.Controls.Add(Me.fraGera_001)
        Me.Controls.Add(Me.fraGera_000)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.cboClassificacao)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.lblSequencia_001)
        Me.HelpContextID = 441000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(246, 274)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCertidao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Certidão de Tempo de Serviço"
        Me.fraGera_002.ResumeLayout(False)
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picAto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAto.ResumeLayout(False)
        CType(Me.tgrAto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picEfetividade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picEfetividade.ResumeLayout(False)
        CType(Me.tgrEfetiv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picDocto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDocto.ResumeLayout(False)
        CType(Me.tgrDocto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera_001.ResumeLayout(False)
        CType(Me.mskNrCertidao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera_000.ResumeLayout(False)
        CType(Me.mskcdTextoGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraGera_002 As SUControls.SUFrame
    Public WithEvents chkExceto As SUControls.SUCheckBox
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents cmdN As SUControls.SUCommandButton
    Public WithEvents cmdT As SUControls.SUCommandButton
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picAto As SUControls.SUPictureBox
    Public WithEvents tgrAto As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picEfetividade As SUControls.SUPictureBox
    Public WithEvents tgrEfetiv As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picDocto As SUControls.SUPictureBox
    Public WithEvents tgrDocto As SUControls.SUGrid
    Public WithEvents fraGera_001 As SUControls.SUFrame
    Public WithEvents optNroInformado As SUControls.SUOptionButton
    Public WithEvents optNroAutomatico As SUControls.SUOptionButton
    Public WithEvents mskNrCertidao As SUControls.SUMask
    Public WithEvents fraGera_000 As SUControls.SUFrame
    Public WithEvents cboEmiteGrade As SUControls.SUComboBox
    Public WithEvents mskcdTextoGrade As SUControls.SUMask
    Public WithEvents lblSequencia_003 As SUControls.SULabel
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents cboClassificacao As SUControls.SUComboBox
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblSequencia_001 As SUControls.SULabel

End Class
