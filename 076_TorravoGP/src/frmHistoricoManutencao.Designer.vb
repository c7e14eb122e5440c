<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoManutencao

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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn55 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn56 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn57 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn68 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn69 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn70 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn71 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn72 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn73 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn74 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn75 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn76 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn77 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn78 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn79 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn80 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn81 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn82 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn83 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn84 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn85 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn86 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn87 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn88 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn89 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn90 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn91 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn92 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn93 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn94 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgSalario = New SUControls.SUGrid()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgSalarioLOG = New SUControls.SUGrid()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label40 = New SUControls.SULabel()
        Me.Label20 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.trgSalario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.trgSalarioLOG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(3, 90)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(811, 391)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 3
        Me.SSTab1.TabMaxWidth = CType(0, Single)
        Me.SSTab1.TabStop = False
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.trgSalario)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(803, 363)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Histórico Salarial"
        '
        'trgSalario
        '
        Me.trgSalario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgSalario.AutoRedraw = True
        Me.trgSalario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSalario.HelpContextID = 505001
        Me.trgSalario.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Data Histórico"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 7
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 14
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Motivo"
        SUGridColumn2.HelpButton = True
        SUGridColumn2.Length = 4
        SUGridColumn2.Mask = "###0"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 8
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn3.Header = "Descrição Motivo"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 20
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Cargo"
        SUGridColumn4.HelpButton = True
        SUGridColumn4.Length = 4
        SUGridColumn4.Mask = "###0"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 7
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn5.Header = "Descrição Cargo"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 30
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Nível Cargo"
        SUGridColumn6.HelpButton = True
        SUGridColumn6.Length = 4
        SUGridColumn6.Mask = "###0"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 13
        SUGridColumn6.ZeroIsValid = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn7.Header = "Descrição Nível Cargo"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 21
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Função"
        SUGridColumn8.HelpButton = True
        SUGridColumn8.Length = 6
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 8
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn9.Header = "Descrição Função"
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 30
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Header = "Simulado"
        SUGridColumn10.Length = 1
        SUGridColumn10.Mask = "###0"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 8
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn11.Header = "Data Motivo"
        SUGridColumn11.Length = 10
        SUGridColumn11.Mask = "DD/MM/YYYY"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Mvto Função"
        SUGridColumn12.Length = 3
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = " "
        SUGridVListItem1.Text = "  "
        SUGridVListItem2.Data = "0"
        SUGridVListItem2.Text = "Não"
        SUGridVListItem3.Data = "-1"
        SUGridVListItem3.Text = "Sim"
        SUGridColumn12.VList.Add(SUGridVListItem1)
        SUGridColumn12.VList.Add(SUGridVListItem2)
        SUGridColumn12.VList.Add(SUGridVListItem3)
        SUGridColumn12.VListStyle = 17
        SUGridColumn12.VListTranslate = True
        SUGridColumn12.VListType = SUControls.SUGridVListType.Default
        SUGridColumn12.Width = 11
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Tipo Pgto."
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "M"
        SUGridVListItem4.Text = "Mensalista"
        SUGridVListItem5.Data = "D"
        SUGridVListItem5.Text = "Diarista"
        SUGridVListItem6.Data = "H"
        SUGridVListItem6.Text = "Horista"
        SUGridVListItem7.Data = "T"
        SUGridVListItem7.Text = "Tarefa"
        SUGridVListItem8.Data = " "
        SUGridVListItem8.Text = " "
        SUGridColumn14.VList.Add(SUGridVListItem4)
        SUGridColumn14.VList.Add(SUGridVListItem5)
        SUGridColumn14.VList.Add(SUGridVListItem6)
        SUGridColumn14.VList.Add(SUGridVListItem7)
        SUGridColumn14.VList.Add(SUGridVListItem8)
        SUGridColumn14.VListDefault = 5
        SUGridColumn14.VListStyle = 17
        SUGridColumn14.VListTranslate = True
        SUGridColumn14.VListType = SUControls.SUGridVListType.Default
        SUGridColumn14.Width = 10
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Estrutura"
        SUGridColumn15.HelpButton = True
        SUGridColumn15.Length = 4
        SUGridColumn15.Mask = "###0"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 9
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn16.Header = "Descrição Estrutura"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 20
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Grupo Faixa"
        SUGridColumn17.HelpButton = True
        SUGridColumn17.Length = 4
        SUGridColumn17.Mask = "###0"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "Seq. Faixa"
        SUGridColumn18.HelpButton = True
        SUGridColumn18.Length = 4
        SUGridColumn18.Mask = "###0"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 10
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn19.Header = "Descrição Faixa"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Salário Faixa"
        SUGridColumn20.Length = 15
        SUGridColumn20.Mask = "###,###,##0.00"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Salário"
        SUGridColumn21.Length = 15
        SUGridColumn21.Mask = "###,###,##0.00"
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "Nro. Horas"
        SUGridColumn22.Length = 4
        SUGridColumn22.Mask = "###0"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 10
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "Início Validade Sal."
        SUGridColumn23.Length = 10
        SUGridColumn23.Mask = "DD/MM/YYYY"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 20
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "Final Validade Sal."
        SUGridColumn24.Length = 10
        SUGridColumn24.Mask = "DD/MM/YYYY"
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 19
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "Início Validade"
        SUGridColumn25.Length = 10
        SUGridColumn25.Mask = "DD/MM/YYYY"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn26.Editable = True
        SUGridColumn26.Header = "Final Validade"
        SUGridColumn26.Length = 10
        SUGridColumn26.Mask = "DD/MM/YYYY"
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn26.VListStyle = 0
        SUGridColumn26.Width = 14
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn27.Editable = True
        SUGridColumn27.Header = "Indicador Salário Faixa"
        SUGridColumn27.HelpButton = True
        SUGridColumn27.Length = 4
        SUGridColumn27.Mask = "####"
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn27.VListStyle = 0
        SUGridColumn27.Width = 23
        SUGridColumn27.ZeroIsValid = False
        SUGridColumn28.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn28.Header = "Descrição Indicador Salário faixa"
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn28.VListStyle = 0
        SUGridColumn28.Width = 33
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn29.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn29.Editable = True
        SUGridColumn29.Header = "Valor Indicador Salário Faixa"
        SUGridColumn29.Length = 15
        SUGridColumn29.Mask = "#,###,##0.00000"
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn29.VListStyle = 0
        SUGridColumn29.Width = 29
        SUGridColumn29.ZeroIsValid = False
        SUGridColumn30.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn30.Editable = True
        SUGridColumn30.Header = "Indicador Salário Fixo"
        SUGridColumn30.HelpButton = True
        SUGridColumn30.Length = 4
        SUGridColumn30.Mask = "####"
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn30.VListStyle = 0
        SUGridColumn30.Width = 22
        SUGridColumn30.ZeroIsValid = False
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn31.Header = "Descrição Indicador Salário Fixo"
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn31.VListStyle = 0
        SUGridColumn31.Width = 32
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn32.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn32.Editable = True
        SUGridColumn32.Header = "Valor Indicador Salário Fixo"
        SUGridColumn32.Length = 15
        SUGridColumn32.Mask = "#,###,##0.00000"
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn32.VListStyle = 0
        SUGridColumn32.Width = 28
        SUGridColumn32.ZeroIsValid = False
        SUGridColumn33.Header = "Gerado"
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn33.VListStyle = 0
        SUGridColumn33.Width = 6
        SUGridColumn33.ZeroIsValid = False
        SUGridColumn34.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn34.Header = "Data Gravação"
        SUGridColumn34.Mask = "DD/MM/YYYY"
        SUGridColumn34.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn34.VListStyle = 0
        SUGridColumn34.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        SUGridLayout1.Columns.Add(SUGridColumn14)
        SUGridLayout1.Columns.Add(SUGridColumn15)
        SUGridLayout1.Columns.Add(SUGridColumn16)
        SUGridLayout1.Columns.Add(SUGridColumn17)
        SUGridLayout1.Columns.Add(SUGridColumn18)
        SUGridLayout1.Columns.Add(SUGridColumn19)
        SUGridLayout1.Columns.Add(SUGridColumn20)
        SUGridLayout1.Columns.Add(SUGridColumn21)
        SUGridLayout1.Columns.Add(SUGridColumn22)
        SUGridLayout1.Columns.Add(SUGridColumn23)
        SUGridLayout1.Columns.Add(SUGridColumn24)
        SUGridLayout1.Columns.Add(SUGridColumn25)
        SUGridLayout1.Columns.Add(SUGridColumn26)
        SUGridLayout1.Columns.Add(SUGridColumn27)
        SUGridLayout1.Columns.Add(SUGridColumn28)
        SUGridLayout1.Columns.Add(SUGridColumn29)
        SUGridLayout1.Columns.Add(SUGridColumn30)
        SUGridLayout1.Columns.Add(SUGridColumn31)
        SUGridLayout1.Columns.Add(SUGridColumn32)
        SUGridLayout1.Columns.Add(SUGridColumn33)
        SUGridLayout1.Columns.Add(SUGridColumn34)
        Me.trgSalario.Layouts.Add(SUGridLayout1)
        Me.trgSalario.LineInsertType = SUControls.SUGridLineInsertType.AfterSelected
        Me.trgSalario.Location = New System.Drawing.Point(3, 2)
        Me.trgSalario.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCell
        Me.trgSalario.Name = "trgSalario"
        Me.trgSalario.Size = New System.Drawing.Size(797, 340)
        Me.trgSalario.TabIndex = 0
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.trgSalarioLOG)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(803, 363)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Log"
        '
        'trgSalarioLOG
        '
        Me.trgSalarioLOG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgSalarioLOG.AutoRedraw = True
        Me.trgSalarioLOG.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSalarioLOG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSalarioLOG.HelpContextID = 505002
        Me.trgSalarioLOG.KeyPreview = True
        SUGridColumn46.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn46.Header = "Data Histórico"
        SUGridColumn46.LeaveIfEmpty = True
        SUGridColumn46.LeaveIfZero = True
        SUGridColumn46.Length = 7
        SUGridColumn46.Mask = "DD/MM/YYYY"
        SUGridColumn46.Required = True
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn46.VListStyle = 0
        SUGridColumn46.Width = 14
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn47.Header = "Motivo"
        SUGridColumn47.Length = 4
        SUGridColumn47.Mask = "###0"
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn47.VListStyle = 0
        SUGridColumn47.Width = 8
        SUGridColumn47.ZeroIsValid = False
        SUGridColumn48.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn48.Header = "Descrição Motivo"
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn48.VListStyle = 0
        SUGridColumn48.Width = 20
        SUGridColumn48.ZeroIsValid = False
        SUGridColumn49.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn49.Header = "Cargo"
        SUGridColumn49.Length = 4
        SUGridColumn49.Mask = "###0"
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn49.VListStyle = 0
        SUGridColumn49.Width = 7
        SUGridColumn49.ZeroIsValid = False
        SUGridColumn50.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn50.Header = "Descrição Cargo"
        SUGridColumn50.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn50.VListStyle = 0
        SUGridColumn50.Width = 30
        SUGridColumn50.ZeroIsValid = False
        SUGridColumn51.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn51.Header = "Nível Cargo"
        SUGridColumn51.Length = 4
        SUGridColumn51.Mask = "###0"
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn51.VListStyle = 0
        SUGridColumn51.Width = 13
        SUGridColumn51.ZeroIsValid = True
        SUGridColumn52.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn52.Header = "Descrição Nível Cargo"
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn52.VListStyle = 0
        SUGridColumn52.Width = 21
        SUGridColumn52.ZeroIsValid = False
        SUGridColumn53.Header = "Função"
        SUGridColumn53.Length = 6
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn53.VListStyle = 0
        SUGridColumn53.Width = 8
        SUGridColumn53.ZeroIsValid = False
        SUGridColumn54.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn54.Header = "Descrição Função"
        SUGridColumn54.Mask = "&&&&&"
        SUGridColumn54.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn54.VListStyle = 0
        SUGridColumn54.Width = 30
        SUGridColumn54.ZeroIsValid = False
        SUGridColumn55.Header = "Simulado"
        SUGridColumn55.Length = 1
        SUGridColumn55.Mask = "###0"
        SUGridColumn55.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn55.VListStyle = 0
        SUGridColumn55.Width = 8
        SUGridColumn55.ZeroIsValid = False
        SUGridColumn56.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn56.Header = "Data Motivo"
        SUGridColumn56.Length = 10
        SUGridColumn56.Mask = "DD/MM/YYYY"
        SUGridColumn56.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn56.VListStyle = 0
        SUGridColumn56.ZeroIsValid = False
        SUGridColumn57.Editable = True
        SUGridColumn57.Header = "Mvto Função"
        SUGridColumn57.Length = 3
        SUGridColumn57.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem9.Data = " "
        SUGridVListItem9.Text = "  "
        SUGridVListItem10.Data = "0"
        SUGridVListItem10.Text = "Não"
        SUGridVListItem11.Data = "-1"
        SUGridVListItem11.Text = "Sim"
        SUGridColumn57.VList.Add(SUGridVListItem9)
        SUGridColumn57.VList.Add(SUGridVListItem10)
        SUGridColumn57.VList.Add(SUGridVListItem11)
        SUGridColumn57.VListStyle = 17
        SUGridColumn57.VListTranslate = True
        SUGridColumn57.VListType = SUControls.SUGridVListType.Default
        SUGridColumn57.Width = 11
        SUGridColumn57.ZeroIsValid = False
        SUGridColumn68.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn68.Editable = True
        SUGridColumn68.Header = "Tipo Pgto."
        SUGridColumn68.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem12.Data = "M"
        SUGridVListItem12.Text = "Mensalista"
        SUGridVListItem13.Data = "D"
        SUGridVListItem13.Text = "Diarista"
        SUGridVListItem14.Data = "H"
        SUGridVListItem14.Text = "Horista"
        SUGridVListItem15.Data = "T"
        SUGridVListItem15.Text = "Tarefa"
        SUGridVListItem16.Data = " "
        SUGridVListItem16.Text = " "
        SUGridColumn68.VList.Add(SUGridVListItem12)
        SUGridColumn68.VList.Add(SUGridVListItem13)
        SUGridColumn68.VList.Add(SUGridVListItem14)
        SUGridColumn68.VList.Add(SUGridVListItem15)
        SUGridColumn68.VList.Add(SUGridVListItem16)
        SUGridColumn68.VListDefault = 5
        SUGridColumn68.VListStyle = 17
        SUGridColumn68.VListTranslate = True
        SUGridColumn68.VListType = SUControls.SUGridVListType.Default
        SUGridColumn68.Width = 10
        SUGridColumn68.ZeroIsValid = False
        SUGridColumn69.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn69.Header = "Estrutura"
        SUGridColumn69.HelpButton = True
        SUGridColumn69.Length = 4
        SUGridColumn69.Mask = "###0"
        SUGridColumn69.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn69.VListStyle = 0
        SUGridColumn69.Width = 9
        SUGridColumn69.ZeroIsValid = False
        SUGridColumn70.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn70.Header = "Descrição Estrutura"
        SUGridColumn70.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn70.VListStyle = 0
        SUGridColumn70.Width = 20
        SUGridColumn70.ZeroIsValid = False
        SUGridColumn71.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn71.Header = "Grupo Faixa"
        SUGridColumn71.Length = 4
        SUGridColumn71.Mask = "###0"
        SUGridColumn71.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn71.VListStyle = 0
        SUGridColumn71.ZeroIsValid = False
        SUGridColumn72.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn72.Header = "Seq. Faixa"
        SUGridColumn72.Length = 4
        SUGridColumn72.Mask = "###0"
        SUGridColumn72.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn72.VListStyle = 0
        SUGridColumn72.Width = 10
        SUGridColumn72.ZeroIsValid = False
        SUGridColumn73.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn73.Header = "Descrição Faixa"
        SUGridColumn73.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn73.VListStyle = 0
        SUGridColumn73.ZeroIsValid = False
        SUGridColumn74.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn74.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn74.Header = "Salário Faixa"
        SUGridColumn74.Length = 15
        SUGridColumn74.Mask = "###,###,##0.00"
        SUGridColumn74.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn74.VListStyle = 0
        SUGridColumn74.ZeroIsValid = False
        SUGridColumn75.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn75.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn75.Header = "Salário"
        SUGridColumn75.Length = 15
        SUGridColumn75.Mask = "###,###,##0.00"
        SUGridColumn75.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn75.VListStyle = 0
        SUGridColumn75.ZeroIsValid = False
        SUGridColumn76.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn76.Header = "Nro. Horas"
        SUGridColumn76.Length = 4
        SUGridColumn76.Mask = "###0"
        SUGridColumn76.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn76.VListStyle = 0
        SUGridColumn76.Width = 10
        SUGridColumn76.ZeroIsValid = False
        SUGridColumn77.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn77.Header = "Início Validade Sal."
        SUGridColumn77.Length = 10
        SUGridColumn77.Mask = "DD/MM/YYYY"
        SUGridColumn77.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn77.VListStyle = 0
        SUGridColumn77.Width = 20
        SUGridColumn77.ZeroIsValid = False
        SUGridColumn78.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn78.Header = "Final Validade Sal."
        SUGridColumn78.Length = 10
        SUGridColumn78.Mask = "DD/MM/YYYY"
        SUGridColumn78.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn78.VListStyle = 0
        SUGridColumn78.Width = 19
        SUGridColumn78.ZeroIsValid = False
        SUGridColumn79.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn79.Header = "Início Validade"
        SUGridColumn79.Length = 10
        SUGridColumn79.Mask = "DD/MM/YYYY"
        SUGridColumn79.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn79.VListStyle = 0
        SUGridColumn79.ZeroIsValid = False
        SUGridColumn80.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn80.Header = "Final Validade"
        SUGridColumn80.Length = 10
        SUGridColumn80.Mask = "DD/MM/YYYY"
        SUGridColumn80.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn80.VListStyle = 0
        SUGridColumn80.Width = 14
        SUGridColumn80.ZeroIsValid = False
        SUGridColumn81.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn81.Header = "Indicador Salário Faixa"
        SUGridColumn81.Length = 4
        SUGridColumn81.Mask = "####"
        SUGridColumn81.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn81.VListStyle = 0
        SUGridColumn81.Width = 23
        SUGridColumn81.ZeroIsValid = False
        SUGridColumn82.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn82.Header = "Descrição Indicador Salário faixa"
        SUGridColumn82.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn82.VListStyle = 0
        SUGridColumn82.Width = 33
        SUGridColumn82.ZeroIsValid = False
        SUGridColumn83.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn83.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn83.Header = "Valor Indicador Salário Faixa"
        SUGridColumn83.Length = 15
        SUGridColumn83.Mask = "#,###,##0.00000"
        SUGridColumn83.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn83.VListStyle = 0
        SUGridColumn83.Width = 29
        SUGridColumn83.ZeroIsValid = False
        SUGridColumn84.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn84.Header = "Indicador Salário Fixo"
        SUGridColumn84.Length = 4
        SUGridColumn84.Mask = "####"
        SUGridColumn84.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn84.VListStyle = 0
        SUGridColumn84.Width = 22
        SUGridColumn84.ZeroIsValid = False
        SUGridColumn85.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn85.Header = "Descrição Indicador Salário Fixo"
        SUGridColumn85.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn85.VListStyle = 0
        SUGridColumn85.Width = 32
        SUGridColumn85.ZeroIsValid = False
        SUGridColumn86.Alignment = SUControls.SUGridAlignment.fmRightJustify
        SUGridColumn86.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn86.Header = "Valor Indicador Salário Fixo"
        SUGridColumn86.Length = 15
        SUGridColumn86.Mask = "#,###,##0.00000"
        SUGridColumn86.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn86.VListStyle = 0
        SUGridColumn86.Width = 28
        SUGridColumn86.ZeroIsValid = False
        SUGridColumn87.Header = "Gerado"
        SUGridColumn87.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn87.VListStyle = 0
        SUGridColumn87.Width = 6
        SUGridColumn87.ZeroIsValid = False
        SUGridColumn88.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn88.Header = "Data Gravação"
        SUGridColumn88.Mask = "DD/MM/YYYY"
        SUGridColumn88.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn88.VListStyle = 0
        SUGridColumn88.ZeroIsValid = False
        SUGridColumn89.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn89.Header = "Matrícula"
        SUGridColumn89.Mask = "#######"
        SUGridColumn89.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn89.VListStyle = 0
        SUGridColumn89.Width = 9
        SUGridColumn89.ZeroIsValid = False
        SUGridColumn90.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn90.Header = "Seq."
        SUGridColumn90.Mask = "##"
        SUGridColumn90.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn90.VListStyle = 0
        SUGridColumn90.Width = 4
        SUGridColumn90.ZeroIsValid = False
        SUGridColumn91.Header = "Data Log"
        SUGridColumn91.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn91.VListStyle = 0
        SUGridColumn91.Width = 20
        SUGridColumn91.ZeroIsValid = False
        SUGridColumn92.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn92.Header = "Usuário"
        SUGridColumn92.Mask = "####"
        SUGridColumn92.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn92.VListStyle = 0
        SUGridColumn92.Width = 7
        SUGridColumn92.ZeroIsValid = False
        SUGridColumn93.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn93.Header = "Nome Usuário"
        SUGridColumn93.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn93.VListStyle = 0
        SUGridColumn93.Width = 50
        SUGridColumn93.ZeroIsValid = False
        SUGridColumn94.Alignment = SUControls.SUGridAlignment.fmLeftJustify
        SUGridColumn94.Header = "Origem"
        SUGridColumn94.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem17.Data = "0"
        SUGridVListItem17.Text = " "
        SUGridVListItem18.Data = "1"
        SUGridVListItem18.Text = "Registro de Contrato"
        SUGridVListItem19.Data = "2"
        SUGridVListItem19.Text = "Registro de Contrato Educação"
        SUGridVListItem20.Data = "3"
        SUGridVListItem20.Text = "Verba Fixa por Cargo"
        SUGridVListItem21.Data = "4"
        SUGridVListItem21.Text = "Reajuste Salarial"
        SUGridVListItem22.Data = "5"
        SUGridVListItem22.Text = "Movimento Contrato"
        SUGridVListItem23.Data = "6"
        SUGridVListItem23.Text = "Movimento Fixo"
        SUGridVListItem24.Data = "7"
        SUGridVListItem24.Text = "Movimento Função"
        SUGridVListItem25.Data = "8"
        SUGridVListItem25.Text = "Reajuste Movimento Fixo Verba"
        SUGridVListItem26.Data = "9"
        SUGridVListItem26.Text = "Importação Movimento Fixo"
        SUGridVListItem27.Data = "10"
        SUGridVListItem27.Text = "Virada Mensal"
        SUGridVListItem28.Data = "11"
        SUGridVListItem28.Text = "Acerto de Campos"
        SUGridVListItem29.Data = "12"
        SUGridVListItem29.Text = "Especial 6"
        SUGridVListItem30.Data = "13"
        SUGridVListItem30.Text = "Data Validade Maior que Informada"
        SUGridVListItem31.Data = "14"
        SUGridVListItem31.Text = "Data Histórico menor que Admissão"
        SUGridVListItem32.Data = "99"
        SUGridVListItem32.Text = "Cálculo"
        SUGridColumn94.VList.Add(SUGridVListItem17)
        SUGridColumn94.VList.Add(SUGridVListItem18)
        SUGridColumn94.VList.Add(SUGridVListItem19)
        SUGridColumn94.VList.Add(SUGridVListItem20)
        SUGridColumn94.VList.Add(SUGridVListItem21)
        SUGridColumn94.VList.Add(SUGridVListItem22)
        SUGridColumn94.VList.Add(SUGridVListItem23)
        SUGridColumn94.VList.Add(SUGridVListItem24)
        SUGridColumn94.VList.Add(SUGridVListItem25)
        SUGridColumn94.VList.Add(SUGridVListItem26)
        SUGridColumn94.VList.Add(SUGridVListItem27)
        SUGridColumn94.VList.Add(SUGridVListItem28)
        SUGridColumn94.VList.Add(SUGridVListItem29)
        SUGridColumn94.VList.Add(SUGridVListItem30)
        SUGridColumn94.VList.Add(SUGridVListItem31)
        SUGridColumn94.VList.Add(SUGridVListItem32)
        SUGridColumn94.VListDefault = 5
        SUGridColumn94.VListStyle = 16
        SUGridColumn94.VListTranslate = True
        SUGridColumn94.Width = 35
        SUGridColumn94.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn46)
        SUGridLayout2.Columns.Add(SUGridColumn47)
        SUGridLayout2.Columns.Add(SUGridColumn48)
        SUGridLayout2.Columns.Add(SUGridColumn49)
        SUGridLayout2.Columns.Add(SUGridColumn50)
        SUGridLayout2.Columns.Add(SUGridColumn51)
        SUGridLayout2.Columns.Add(SUGridColumn52)
        SUGridLayout2.Columns.Add(SUGridColumn53)
        SUGridLayout2.Columns.Add(SUGridColumn54)
        SUGridLayout2.Columns.Add(SUGridColumn55)
        SUGridLayout2.Columns.Add(SUGridColumn56)
        SUGridLayout2.Columns.Add(SUGridColumn57)
        SUGridLayout2.Columns.Add(SUGridColumn68)
        SUGridLayout2.Columns.Add(SUGridColumn69)
        SUGridLayout2.Columns.Add(SUGridColumn70)
        SUGridLayout2.Columns.Add(SUGridColumn71)
        SUGridLayout2.Columns.Add(SUGridColumn72)
        SUGridLayout2.Columns.Add(SUGridColumn73)
        SUGridLayout2.Columns.Add(SUGridColumn74)
        SUGridLayout2.Columns.Add(SUGridColumn75)
        SUGridLayout2.Columns.Add(SUGridColumn76)
        SUGridLayout2.Columns.Add(SUGridColumn77)
        SUGridLayout2.Columns.Add(SUGridColumn78)
        SUGridLayout2.Columns.Add(SUGridColumn79)
        SUGridLayout2.Columns.Add(SUGridColumn80)
        SUGridLayout2.Columns.Add(SUGridColumn81)
        SUGridLayout2.Columns.Add(SUGridColumn82)
        SUGridLayout2.Columns.Add(SUGridColumn83)
        SUGridLayout2.Columns.Add(SUGridColumn84)
        SUGridLayout2.Columns.Add(SUGridColumn85)
        SUGridLayout2.Columns.Add(SUGridColumn86)
        SUGridLayout2.Columns.Add(SUGridColumn87)
        SUGridLayout2.Columns.Add(SUGridColumn88)
        SUGridLayout2.Columns.Add(SUGridColumn89)
        SUGridLayout2.Columns.Add(SUGridColumn90)
        SUGridLayout2.Columns.Add(SUGridColumn91)
        SUGridLayout2.Columns.Add(SUGridColumn92)
        SUGridLayout2.Columns.Add(SUGridColumn93)
        SUGridLayout2.Columns.Add(SUGridColumn94)
        Me.trgSalarioLOG.Layouts.Add(SUGridLayout2)
        Me.trgSalarioLOG.LineInsertType = SUControls.SUGridLineInsertType.AfterSelected
        Me.trgSalarioLOG.Location = New System.Drawing.Point(3, 2)
        Me.trgSalarioLOG.Name = "trgSalarioLOG"
        Me.trgSalarioLOG.RemoveEmptyRowOnExit = True
        Me.trgSalarioLOG.Size = New System.Drawing.Size(797, 340)
        Me.trgSalarioLOG.TabIndex = 6
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(66, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Number
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(225, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.NotSpecified
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(74, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "L"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(817, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(0, 14)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(100, 13)
        Me.Label40.TabIndex = 13
        Me.Label40.Text = "Matrícula/Contrato:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(0, 14)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 13)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Matrícula/Contrato:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Nome:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(0, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 19)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Nome:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Matrícula:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 7
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 3
        '
        'frmHistoricoManutencao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(817, 484)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 505000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(96, 121)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoManutencao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico Salarial"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.trgSalario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.trgSalarioLOG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgSalario As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgSalarioLOG As SUControls.SUGrid
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label40 As SUControls.SULabel
    Public WithEvents Label20 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
