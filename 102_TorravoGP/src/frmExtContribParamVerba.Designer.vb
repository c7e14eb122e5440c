<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtContribParamVerba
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtContribParamVerba))
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picRemuneracao = New SUControls.SUPictureBox()
        Me.optRemLiquido = New SUControls.SUOptionButton()
        Me.optRemBruto = New SUControls.SUOptionButton()
        Me.fraRemuneracao = New SUControls.SUFrame()
        Me.tgrRemuneracao = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picPessoal = New SUControls.SUPictureBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.tgrPessoal = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picPatronal = New SUControls.SUPictureBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.tgrPatronal = New SUControls.SUGrid()
        Me.cmdR = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdP = New SUControls.SUCommandButton()
        Me.cmdN = New SUControls.SUCommandButton()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemuneracao.SuspendLayout()
        Me.fraRemuneracao.SuspendLayout()
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrRemuneracao.SuspendLayout()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPessoal.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.tgrPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrPessoal.SuspendLayout()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPatronal.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.tgrPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrPatronal.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.Location = New System.Drawing.Point(0, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(633, 304)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabIndex = 6
        Me.picTabs.TabStop = False
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Text = "Remuneração"
        '
        'picRemuneracao
        '
        Me.picRemuneracao.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picRemuneracao.BackColor = VBLibrary.VB6Support.FromOleColor6(65535)
        Me.picRemuneracao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemuneracao.Location = New System.Drawing.Point(4, 4)
        Me.picRemuneracao.Name = "picRemuneracao"
        Me.picRemuneracao.ScaleHeight = 4241.518!
        Me.picRemuneracao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.Custom
        Me.picRemuneracao.ScaleWidth = 8896.104!
        Me.picRemuneracao.Size = New System.Drawing.Size(593, 269)
        Me.picRemuneracao.TabIndex = 0
        Me.picRemuneracao.TabStop = False
        '
        'optRemLiquido
        '
        Me.optRemLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.optRemLiquido.Caption = "Líqui&do"
        Me.optRemLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRemLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRemLiquido.Location = New System.Drawing.Point(310, 5)
        Me.optRemLiquido.Name = "optRemLiquido"
        Me.optRemLiquido.Size = New System.Drawing.Size(113, 19)
        Me.optRemLiquido.TabIndex = 1
        Me.optRemLiquido.TabStop = False
        '
        'optRemBruto
        '
        Me.optRemBruto.BackColor = System.Drawing.SystemColors.Control
        Me.optRemBruto.Caption = "&Bruto"
        Me.optRemBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRemBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRemBruto.Location = New System.Drawing.Point(235, 5)
        Me.optRemBruto.Name = "optRemBruto"
        Me.optRemBruto.Size = New System.Drawing.Size(83, 18)
        Me.optRemBruto.TabIndex = 0
        Me.optRemBruto.TabStop = True
        Me.optRemBruto.Value = True
        '
        'fraRemuneracao
        '
        Me.fraRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRemuneracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRemuneracao.Location = New System.Drawing.Point(2, 25)
        Me.fraRemuneracao.Name = "fraRemuneracao"
        Me.fraRemuneracao.Size = New System.Drawing.Size(588, 240)
        Me.fraRemuneracao.TabIndex = 2
        Me.fraRemuneracao.Text = "Verbas de Remuneração(Bruto)"
        '
        'tgrRemuneracao
        '
        Me.tgrRemuneracao.Editable = True
        Me.tgrRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrRemuneracao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrRemuneracao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrRemuneracao.Layouts.Add(SUGridLayout2)
        Me.tgrRemuneracao.LineInsertType = SUControls.SUGridLineInsertType.Current
        Me.tgrRemuneracao.Location = New System.Drawing.Point(2, 12)
        Me.tgrRemuneracao.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.tgrRemuneracao.Name = "tgrRemuneracao"
        Me.tgrRemuneracao.Size = New System.Drawing.Size(583, 214)
        Me.tgrRemuneracao.TabIndex = 2
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        SUGridLayout2.Columns.Add(SUGridColumn20)
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.INTEGER
        SUGridColumn9.Editable = True
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = "cdVerba"
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.Header = "Verba"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = True
        SUGridColumn9.LeaveIfZero = True
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "###0"
        SUGridColumn9.Required = False
        SUGridColumn9.VListType = SUControls.SUGridVListType.None
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 12
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn10.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn10.Editable = False
        SUGridColumn10.FetchAttributes = False
        SUGridColumn10.Field = "dsVerba"
        SUGridColumn10.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn10.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn10.HelpButton = False
        SUGridColumn10.HelpContextID = 0
        SUGridColumn10.LeaveIfEmpty = False
        SUGridColumn10.LeaveIfZero = False
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = ""
        SUGridColumn10.Required = False
        SUGridColumn10.VListType = SUControls.SUGridVListType.None
        SUGridColumn10.Visible = True
        SUGridColumn10.Width = 50
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn19.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn19.Editable = True
        SUGridColumn19.FetchAttributes = False
        SUGridColumn19.Field = ""
        SUGridColumn19.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn19.Header = "(+/-)"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn19.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn19.HelpButton = False
        SUGridColumn19.HelpContextID = 0
        SUGridColumn19.LeaveIfEmpty = False
        SUGridColumn19.LeaveIfZero = False
        SUGridColumn19.Length = 1
        SUGridColumn19.Mask = ""
        SUGridColumn19.Required = False
        SUGridColumn19.VListType = SUControls.SUGridVListType.None
        SUGridColumn19.Visible = True
        SUGridColumn19.Width = 5
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn20.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn20.Editable = True
        SUGridColumn20.FetchAttributes = False
        SUGridColumn20.Field = ""
        SUGridColumn20.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn20.Header = "Valor Mensal/Integral"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn20.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn20.HelpButton = False
        SUGridColumn20.HelpContextID = 0
        SUGridColumn20.LeaveIfEmpty = True
        SUGridColumn20.LeaveIfZero = True
        SUGridColumn20.Length = 0
        SUGridColumn20.Mask = ""
        SUGridColumn20.Required = False
        SUGridColumn20.VListType = SUControls.SUGridVListType.None
        SUGridColumn20.Visible = True
        SUGridColumn20.Width = 26
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Text = "Contrib. Pessoal"
        '
        'picPessoal
        '
        Me.picPessoal.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picPessoal.BackColor = VBLibrary.VB6Support.FromOleColor6(65280)
        Me.picPessoal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picPessoal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPessoal.Location = New System.Drawing.Point(4, 4)
        Me.picPessoal.Name = "picPessoal"
        Me.picPessoal.ScaleHeight = 4257.403!
        Me.picPessoal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.Custom
        Me.picPessoal.ScaleWidth = 8911.155!
        Me.picPessoal.Size = New System.Drawing.Size(594, 270)
        Me.picPessoal.TabIndex = 12
        Me.picPessoal.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(590, 259)
        Me.Frame2.TabIndex = 3
        Me.Frame2.Text = "Verbas de Contribuição Pessoal"
        '
        'tgrPessoal
        '
        Me.tgrPessoal.Editable = True
        Me.tgrPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPessoal.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrPessoal.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrPessoal.Layouts.Add(SUGridLayout4)
        Me.tgrPessoal.LineInsertType = SUControls.SUGridLineInsertType.Current
        Me.tgrPessoal.Location = New System.Drawing.Point(0, 13)
        Me.tgrPessoal.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.tgrPessoal.Name = "tgrPessoal"
        Me.tgrPessoal.Size = New System.Drawing.Size(585, 232)
        Me.tgrPessoal.TabIndex = 3
        SUGridLayout4.Columns.Add(SUGridColumn13)
        SUGridLayout4.Columns.Add(SUGridColumn14)
        SUGridLayout4.Columns.Add(SUGridColumn15)
        SUGridLayout4.Columns.Add(SUGridColumn16)
        SUGridLayout4.Columns.Add(SUGridColumn17)
        SUGridColumn17.VList.Add(SUGridVListItem1)
        SUGridColumn17.VList.Add(SUGridVListItem2)
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn13.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.INTEGER
        SUGridColumn13.Editable = True
        SUGridColumn13.FetchAttributes = False
        SUGridColumn13.Field = "cdVerba"
        SUGridColumn13.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn13.Header = "Verba"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn13.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn13.HelpButton = False
        SUGridColumn13.HelpContextID = 0
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "###0"
        SUGridColumn13.Required = False
        SUGridColumn13.VListType = SUControls.SUGridVListType.None
        SUGridColumn13.Visible = True
        SUGridColumn13.Width = 12
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn14.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn14.Editable = False
        SUGridColumn14.FetchAttributes = False
        SUGridColumn14.Field = "dsVerba"
        SUGridColumn14.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn14.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn14.HelpButton = False
        SUGridColumn14.HelpContextID = 0
        SUGridColumn14.LeaveIfEmpty = False
        SUGridColumn14.LeaveIfZero = False
        SUGridColumn14.Length = 0
        SUGridColumn14.Mask = ""
        SUGridColumn14.Required = False
        SUGridColumn14.VListType = SUControls.SUGridVListType.None
        SUGridColumn14.Visible = True
        SUGridColumn14.Width = 41
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn15.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn15.Editable = True
        SUGridColumn15.FetchAttributes = False
        SUGridColumn15.Field = ""
        SUGridColumn15.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn15.Header = "(+/-)"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn15.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn15.HelpButton = False
        SUGridColumn15.HelpContextID = 0
        SUGridColumn15.LeaveIfEmpty = False
        SUGridColumn15.LeaveIfZero = False
        SUGridColumn15.Length = 1
        SUGridColumn15.Mask = ""
        SUGridColumn15.Required = False
        SUGridColumn15.VListType = SUControls.SUGridVListType.None
        SUGridColumn15.Visible = True
        SUGridColumn15.Width = 5
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn16.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn16.Editable = True
        SUGridColumn16.FetchAttributes = False
        SUGridColumn16.Field = ""
        SUGridColumn16.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn16.Header = "Valor Mensal/Integral"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn16.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn16.HelpButton = False
        SUGridColumn16.HelpContextID = 0
        SUGridColumn16.LeaveIfEmpty = False
        SUGridColumn16.LeaveIfZero = False
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = ""
        SUGridColumn16.Required = False
        SUGridColumn16.VListType = SUControls.SUGridVListType.None
        SUGridColumn16.Visible = True
        SUGridColumn16.Width = 22
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn17.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn17.Editable = True
        SUGridColumn17.FetchAttributes = False
        SUGridColumn17.Field = ""
        SUGridColumn17.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn17.Header = "Décimo"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn17.HelpButton = False
        SUGridColumn17.HelpContextID = 0
        SUGridColumn17.LeaveIfEmpty = True
        SUGridColumn17.LeaveIfZero = True
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = ""
        SUGridColumn17.Required = False
        SUGridColumn17.VListCycle = True
        SUGridColumn17.VListTranslate = True
        SUGridColumn17.VListType = SUControls.SUGridVListType.Cell
        SUGridColumn17.Visible = True
        SUGridColumn17.Width = 8
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = "Sim"
        SUGridVListItem2.Data = "N"
        SUGridVListItem2.Text = "Não"
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Text = "Contrib. Entidade"
        '
        'picPatronal
        '
        Me.picPatronal.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picPatronal.BackColor = System.Drawing.Color.Cyan
        Me.picPatronal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picPatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPatronal.Location = New System.Drawing.Point(4, 4)
        Me.picPatronal.Name = "picPatronal"
        Me.picPatronal.ScaleHeight = 4225.632!
        Me.picPatronal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.Custom
        Me.picPatronal.ScaleWidth = 8896.104!
        Me.picPatronal.Size = New System.Drawing.Size(593, 268)
        Me.picPatronal.TabIndex = 14
        Me.picPatronal.TabStop = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(1, 10)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(589, 255)
        Me.Frame3.TabIndex = 4
        Me.Frame3.Text = "Verbas de Contribuição da Entidade"
        '
        'tgrPatronal
        '
        Me.tgrPatronal.Editable = True
        Me.tgrPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPatronal.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrPatronal.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrPatronal.Layouts.Add(SUGridLayout1)
        Me.tgrPatronal.LineInsertType = SUControls.SUGridLineInsertType.Current
        Me.tgrPatronal.Location = New System.Drawing.Point(9, 15)
        Me.tgrPatronal.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.tgrPatronal.Name = "tgrPatronal"
        Me.tgrPatronal.Size = New System.Drawing.Size(581, 232)
        Me.tgrPatronal.TabIndex = 4
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.INTEGER
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Verba"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.None
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 12
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn6.Editable = False
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = "dsVerba"
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = ""
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.None
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 50
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn7.Editable = True
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.Header = "(+/-)"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 1
        SUGridColumn7.Mask = ""
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.None
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 5
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.CHARACTER
        SUGridColumn8.Editable = True
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = ""
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.Header = "Valor Mensal/Integral"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = True
        SUGridColumn8.LeaveIfZero = True
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = ""
        SUGridColumn8.Required = False
        SUGridColumn8.VListType = SUControls.SUGridVListType.None
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 26
        '
        'cmdR
        '
        Me.cmdR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdR.HelpContextID = 172035
        Me.cmdR.Location = New System.Drawing.Point(79, 235)
        Me.cmdR.Name = "cmdR"
        Me.cmdR.Size = New System.Drawing.Size(51, 17)
        Me.cmdR.TabIndex = 10
        Me.cmdR.Text = "&R"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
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
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(637, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'cmdP
        '
        Me.cmdP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP.HelpContextID = 172035
        Me.cmdP.Location = New System.Drawing.Point(90, 206)
        Me.cmdP.Name = "cmdP"
        Me.cmdP.Size = New System.Drawing.Size(51, 17)
        Me.cmdP.TabIndex = 7
        Me.cmdP.Text = "&P"
        '
        'cmdN
        '
        Me.cmdN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdN.HelpContextID = 172036
        Me.cmdN.Location = New System.Drawing.Point(30, 211)
        Me.cmdN.Name = "cmdN"
        Me.cmdN.Size = New System.Drawing.Size(51, 17)
        Me.cmdN.TabIndex = 11
        Me.cmdN.Text = "&N"
        '
        'frmExtContribParamVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(637, 344)
        Me.HelpContextID = 274000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(76, 149)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmExtContribParamVerba"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Verbas"
        Me.Controls.Add(Me.picTabs)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs_TabPage0.Controls.Add(Me.picRemuneracao)
        Me.picRemuneracao.Controls.Add(Me.optRemLiquido)
        Me.picRemuneracao.Controls.Add(Me.optRemBruto)
        Me.picRemuneracao.Controls.Add(Me.fraRemuneracao)
        Me.fraRemuneracao.Controls.Add(Me.tgrRemuneracao)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs_TabPage1.Controls.Add(Me.picPessoal)
        Me.picPessoal.Controls.Add(Me.Frame2)
        Me.Frame2.Controls.Add(Me.tgrPessoal)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs_TabPage2.Controls.Add(Me.picPatronal)
        Me.picPatronal.Controls.Add(Me.Frame3)
        Me.Frame3.Controls.Add(Me.tgrPatronal)
        Me.Controls.Add(Me.cmdR)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdP)
        Me.Controls.Add(Me.cmdN)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemuneracao.ResumeLayout(False)
        Me.fraRemuneracao.ResumeLayout(False)
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrRemuneracao.ResumeLayout(False)
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPessoal.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.tgrPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrPessoal.ResumeLayout(False)
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPatronal.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.tgrPatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrPatronal.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picRemuneracao As SUControls.SUPictureBox
    Public WithEvents optRemLiquido As SUControls.SUOptionButton
    Public WithEvents optRemBruto As SUControls.SUOptionButton
    Public WithEvents fraRemuneracao As SUControls.SUFrame
    Public WithEvents tgrRemuneracao As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picPessoal As SUControls.SUPictureBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents tgrPessoal As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picPatronal As SUControls.SUPictureBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents tgrPatronal As SUControls.SUGrid
    Public WithEvents cmdR As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents cmdN As SUControls.SUCommandButton
End Class
