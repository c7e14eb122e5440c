<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoLotacao
    Inherits Global.Torravo.GP.frmBase

    'Adicionado para suporte do Designer
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    'Descarte os objetos do code que está sendo limpo
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.trgMovimentoLOG = New SUControls.SUGrid()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimentoLOG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(3, 92)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(957, 415)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.trgMovimento)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(949, 387)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Movimento"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.trgMovimentoLOG)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(949, 387)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Log"
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(331, 66)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 3
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 330040
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(252, 66)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 330010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(82, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 330020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(74, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(963, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Data Até"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 10
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "D"
        SUGridVListItem4.Text = "N"
        SUGridVListItem6.Data = "O"
        SUGridVListItem6.Text = "O"
        SUGridVListItem14.Data = "S"
        SUGridVListItem14.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem4)
        SUGridColumn1.VList.Add(SUGridVListItem6)
        SUGridColumn1.VList.Add(SUGridVListItem14)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.Width = 14
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Status"
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem15.Data = "I"
        SUGridVListItem15.Text = ""
        SUGridVListItem16.Data = "M"
        SUGridVListItem16.Text = ""
        SUGridColumn2.VList.Add(SUGridVListItem15)
        SUGridColumn2.VList.Add(SUGridVListItem16)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = CType(1, Short)
        SUGridColumn2.VListType = SUControls.SUGridVListType.ComboBox
        SUGridColumn2.Width = 6
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Tipo"
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem17.Data = "A"
        SUGridVListItem17.Text = ""
        SUGridVListItem18.Data = "F"
        SUGridVListItem18.Text = "Filial"
        SUGridVListItem19.Data = "L"
        SUGridVListItem19.Text = "Local"
        SUGridColumn3.VList.Add(SUGridVListItem17)
        SUGridColumn3.VList.Add(SUGridVListItem18)
        SUGridColumn3.VList.Add(SUGridVListItem19)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = CType(17, Short)
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.ComboBox
        SUGridColumn3.Width = 9
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Filial/Local"
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "###0"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem9.Data = "N"
        SUGridVListItem9.Text = "N"
        SUGridVListItem20.Data = "O"
        SUGridVListItem20.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem9)
        SUGridColumn4.VList.Add(SUGridVListItem20)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = CType(0, Short)
        SUGridColumn4.Width = 12
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.Length = 50
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = CType(0, Short)
        SUGridColumn5.Width = 36
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Header = "Lotação"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 50
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = CType(0, Short)
        SUGridColumn6.Width = 50
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Agente Nocivo"
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "##0"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem10.Data = "N"
        SUGridVListItem10.Text = "N"
        SUGridVListItem13.Data = "O"
        SUGridVListItem13.Text = "O"
        SUGridColumn7.VList.Add(SUGridVListItem10)
        SUGridColumn7.VList.Add(SUGridVListItem13)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = CType(0, Short)
        SUGridColumn7.ZeroIsValid = True
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.Length = 50
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem21.Data = "A"
        SUGridVListItem21.Text = "A"
        SUGridColumn8.VList.Add(SUGridVListItem21)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = CType(0, Short)
        SUGridColumn8.Width = 20
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        Me.trgMovimento.Layouts.Add(SUGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgMovimento.Location = New System.Drawing.Point(3, 3)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.RemoveEmptyRowOnExit = True
        Me.trgMovimento.Size = New System.Drawing.Size(943, 381)
        Me.trgMovimento.TabIndex = 1
        '
        'trgMovimentoLOG
        '
        Me.trgMovimentoLOG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgMovimentoLOG.AutoRedraw = True
        Me.trgMovimentoLOG.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimentoLOG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentoLOG.HelpContextID = 505002
        Me.trgMovimentoLOG.KeyPreview = True
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn9.Header = "Data Log"
        SUGridColumn9.Length = 10
        SUGridColumn9.Mask = "DD/MM/YYYY HH:MM"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = CType(0, Short)
        SUGridColumn9.Width = 20
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn10.Header = "Data Até"
        SUGridColumn10.LeaveIfEmpty = True
        SUGridColumn10.LeaveIfZero = True
        SUGridColumn10.Length = 7
        SUGridColumn10.Mask = "DD/MM/YYYY"
        SUGridColumn10.Required = True
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = CType(0, Short)
        SUGridColumn10.Width = 14
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn11.Header = "Status"
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "###0"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = CType(0, Short)
        SUGridColumn11.Width = 8
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Header = "Tipo"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.VListStyle = CType(0, Short)
        SUGridColumn12.Width = 5
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn13.Header = "Filial/Local"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = CType(0, Short)
        SUGridColumn13.Width = 10
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.Length = 0
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = CType(0, Short)
        SUGridColumn14.Width = 36
        SUGridColumn14.ZeroIsValid = True
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn15.Header = "Lotação"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = CType(0, Short)
        SUGridColumn15.Width = 36
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn16.Header = "Agente Nocivo"
        SUGridColumn16.Length = 0
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = CType(0, Short)
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn17.Header = "Descrição"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = CType(0, Short)
        SUGridColumn17.Width = 30
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Header = "Data Histórico"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = CType(0, Short)
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Header = "Data Gravação"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = CType(0, Short)
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn20.Header = "Usuário"
        SUGridColumn20.Length = 0
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn20.VListStyle = CType(0, Short)
        SUGridColumn20.Width = 7
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn21.Header = "Nome Usuário"
        SUGridColumn21.Length = 0
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn21.VListStyle = CType(0, Short)
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn22.Header = "Origem"
        SUGridColumn22.Length = 0
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = CType(0, Short)
        SUGridColumn22.Width = 40
        SUGridColumn22.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        SUGridLayout2.Columns.Add(SUGridColumn12)
        SUGridLayout2.Columns.Add(SUGridColumn13)
        SUGridLayout2.Columns.Add(SUGridColumn14)
        SUGridLayout2.Columns.Add(SUGridColumn15)
        SUGridLayout2.Columns.Add(SUGridColumn16)
        SUGridLayout2.Columns.Add(SUGridColumn17)
        SUGridLayout2.Columns.Add(SUGridColumn18)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        SUGridLayout2.Columns.Add(SUGridColumn20)
        SUGridLayout2.Columns.Add(SUGridColumn21)
        SUGridLayout2.Columns.Add(SUGridColumn22)
        Me.trgMovimentoLOG.Layouts.Add(SUGridLayout2)
        Me.trgMovimentoLOG.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgMovimentoLOG.Location = New System.Drawing.Point(3, 3)
        Me.trgMovimentoLOG.Name = "trgMovimentoLOG"
        Me.trgMovimentoLOG.RemoveEmptyRowOnExit = True
        Me.trgMovimentoLOG.Size = New System.Drawing.Size(943, 381)
        Me.trgMovimentoLOG.TabIndex = 6
        '
        'frmHistoricoLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(963, 510)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 330000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(31, 66)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Histórico de Lotação"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimentoLOG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents trgMovimentoLOG As SUControls.SUGrid
End Class
