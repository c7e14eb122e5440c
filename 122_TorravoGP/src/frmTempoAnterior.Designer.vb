<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTempoAnterior
    Inherits Torravo.GP.frmBase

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTempoAnterior))
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.trgTempoServico = New SUControls.SUGrid()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.cboNatureza = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrInscricao = New SUControls.SUMask()
        Me.lblNatureza = New SUControls.SULabel()
        Me.lbldtAdmissao = New SUControls.SULabel()
        CType(Me.trgTempoServico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(510, 66)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vb6ccFlat
        Me.CmdBotaoConsultaEspecifica.TabIndex = 3
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'trgTempoServico
        '
        Me.trgTempoServico.AutoRedraw = True
        Me.trgTempoServico.Editable = True
        Me.trgTempoServico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FSSolid
        Me.trgTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTempoServico.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Tipo de Movimento"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "#"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.ToolTipType = SUControls.SUGridToolTipType.ByFormat
        SuGridVListItem1.Data = "1"
        SuGridVListItem1.Text = "Rescindido na Empresa/Órgão"
        SuGridVListItem2.Data = "2"
        SuGridVListItem2.Text = "Outra Empresa/Órgão"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.VListType = SUControls.SUGridVListType.Off
        SuGridColumn1.Width = 30
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "De"
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.Length = 10
        SuGridColumn2.Mask = "DD/MM/YYYY"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.ValidateWithClick = True
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn2.Width = 12
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.[Date]
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Até"
        SuGridColumn3.Length = 10
        SuGridColumn3.Mask = "DD/MM/YYYY"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem3.Data = " "
        SuGridVListItem3.Text = "N"
        SuGridColumn3.VList.Add(SuGridVListItem3)
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn3.Width = 12
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn4.Header = "Nr. Dias"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "######"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn4.Width = 8
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn5.Editable = True
        SuGridColumn5.FetchAttributes = True
        SuGridColumn5.Header = "Matrícula"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "#####0-0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem4.Data = " "
        SuGridVListItem4.Text = "A"
        SuGridColumn5.VList.Add(SuGridVListItem4)
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn5.Width = 10
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Contrato"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "##"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn6.Width = 7
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Vínculo"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "###0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn7.Width = 8
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.Header = "Descrição"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Mask = "&&&&&"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn8.Width = 31
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Agente Nocivo"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "###0"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.Header = "Descrição"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn10.Mask = "&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn10.Width = 40
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Empresa"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn11.Length = 30
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn11.Width = 31
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "Cargo"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn12.Length = 30
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn12.Width = 39
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.MultipeChoice
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Tipo de Empresa"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "##0"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn13.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn13.Width = 14
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn14.Header = "Descrição"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn14.Length = 0
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn14.Width = 50
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn15.Editable = True
        SuGridColumn15.FetchAttributes = True
        SuGridColumn15.Header = "Faixa de Tempo"
        SuGridColumn15.Length = 0
        SuGridColumn15.Required = True
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem5.Data = "-1"
        SuGridVListItem5.Text = "Sim"
        SuGridVListItem6.Data = "0"
        SuGridVListItem6.Text = "Não"
        SuGridColumn15.VList.Add(SuGridVListItem5)
        SuGridColumn15.VList.Add(SuGridVListItem6)
        SuGridColumn15.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn15.VListTranslate = True
        SuGridColumn15.VListType = SUControls.SUGridVListType.Off
        SuGridColumn15.Width = 14
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Header = "Códigos"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem7.Data = "  "
        SuGridVListItem7.Picture = CType(resources.GetObject("SuGridVListItem7.Picture"), System.Drawing.Image)
        SuGridVListItem7.Text = ""
        SuGridColumn16.VList.Add(SuGridVListItem7)
        SuGridColumn16.VListDefault = 1
        SuGridColumn16.VListStyle = SUControls.SUGridVListStyle.ComboBox
        SuGridColumn16.VListTranslate = True
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn17.Editable = True
        SuGridColumn17.FetchAttributes = True
        SuGridColumn17.Header = "Tempo de Serviço"
        SuGridColumn17.Length = 0
        SuGridColumn17.Required = True
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem8.Data = "-1"
        SuGridVListItem8.Text = "Sim"
        SuGridVListItem9.Data = "0"
        SuGridVListItem9.Text = "Não"
        SuGridColumn17.VList.Add(SuGridVListItem8)
        SuGridColumn17.VList.Add(SuGridVListItem9)
        SuGridColumn17.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn17.VListTranslate = True
        SuGridColumn17.VListType = SUControls.SUGridVListType.Off
        SuGridColumn17.Width = 16
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn18.Editable = True
        SuGridColumn18.Header = "Tipo de Inscrição"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem10.Data = "CNPJ"
        SuGridVListItem10.Text = "CNPJ"
        SuGridVListItem11.Data = "CPF"
        SuGridVListItem11.Text = "CPF"
        SuGridVListItem12.Data = "CEI"
        SuGridVListItem12.Text = "CEI"
        SuGridColumn18.VList.Add(SuGridVListItem10)
        SuGridColumn18.VList.Add(SuGridVListItem11)
        SuGridColumn18.VList.Add(SuGridVListItem12)
        SuGridColumn18.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn18.VListTranslate = True
        SuGridColumn18.VListType = SUControls.SUGridVListType.Off
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Inscrição"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn19.Length = 30
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn19.VListStyle = SUControls.SUGridVListStyle.Select
        SuGridColumn19.Width = 30
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "Magistério"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn20.Length = 0
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem13.Data = "S"
        SuGridVListItem13.Text = "Sim"
        SuGridVListItem14.Data = "N"
        SuGridVListItem14.Text = "Não"
        SuGridColumn20.VList.Add(SuGridVListItem13)
        SuGridColumn20.VList.Add(SuGridVListItem14)
        SuGridColumn20.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn20.VListTranslate = True
        SuGridColumn20.VListType = SUControls.SUGridVListType.Off
        SuGridColumn20.Width = 10
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Sala de Aula"
        SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn21.Length = 0
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem15.Data = "S"
        SuGridVListItem15.Text = "Sim"
        SuGridVListItem16.Data = "N"
        SuGridVListItem16.Text = "Não"
        SuGridColumn21.VList.Add(SuGridVListItem15)
        SuGridColumn21.VList.Add(SuGridVListItem16)
        SuGridColumn21.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn21.VListTranslate = True
        SuGridColumn21.VListType = SUControls.SUGridVListType.Off
        SuGridColumn21.Width = 12
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn22.Editable = True
        SuGridColumn22.Header = "Regime INSS"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn22.Length = 0
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem17.Data = "S"
        SuGridVListItem17.Text = "Sim"
        SuGridVListItem18.Data = "N"
        SuGridVListItem18.Text = "Não"
        SuGridColumn22.VList.Add(SuGridVListItem17)
        SuGridColumn22.VList.Add(SuGridVListItem18)
        SuGridColumn22.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn22.VListTranslate = True
        SuGridColumn22.VListType = SUControls.SUGridVListType.Off
        SuGridColumn22.Width = 11
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Serviço Pùblico"
        SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn23.Length = 0
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem19.Data = "S"
        SuGridVListItem19.Text = "Sim"
        SuGridVListItem20.Data = "N"
        SuGridVListItem20.Text = "Não"
        SuGridColumn23.VList.Add(SuGridVListItem19)
        SuGridColumn23.VList.Add(SuGridVListItem20)
        SuGridColumn23.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn23.VListTranslate = True
        SuGridColumn23.VListType = SUControls.SUGridVListType.Off
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn24.Editable = True
        SuGridColumn24.FetchAttributes = True
        SuGridColumn24.Header = "Certidão de Remoção"
        SuGridColumn24.Required = True
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem21.Data = "-1"
        SuGridVListItem21.Text = "Sim"
        SuGridVListItem22.Data = "0"
        SuGridVListItem22.Text = "Não"
        SuGridColumn24.VList.Add(SuGridVListItem21)
        SuGridColumn24.VList.Add(SuGridVListItem22)
        SuGridColumn24.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn24.VListTranslate = True
        SuGridColumn24.VListType = SUControls.SUGridVListType.Off
        SuGridColumn24.Width = 19
        SuGridColumn24.ZeroIsValid = False
        SuGridColumn25.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn25.Editable = True
        SuGridColumn25.Header = "Imprime Separado"
        SuGridColumn25.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem23.Data = "-1"
        SuGridVListItem23.Text = "Sim"
        SuGridVListItem24.Data = "0"
        SuGridVListItem24.Text = "Não"
        SuGridColumn25.VList.Add(SuGridVListItem23)
        SuGridColumn25.VList.Add(SuGridVListItem24)
        SuGridColumn25.VListDefault = 1
        SuGridColumn25.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn25.VListTranslate = True
        SuGridColumn25.VListType = SUControls.SUGridVListType.Off
        SuGridColumn25.Width = 16
        SuGridColumn25.ZeroIsValid = False
        SuGridColumn26.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn26.Editable = True
        SuGridColumn26.FetchAttributes = True
        SuGridColumn26.Header = "Cálculo Atuarial"
        SuGridColumn26.Required = True
        SuGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem25.Data = "True"
        SuGridVListItem25.Text = "Sim"
        SuGridVListItem26.Data = "False"
        SuGridVListItem26.Text = "Não"
        SuGridColumn26.VList.Add(SuGridVListItem25)
        SuGridColumn26.VList.Add(SuGridVListItem26)
        SuGridColumn26.VListStyle = SUControls.SUGridVListStyle.DropDownAddItem
        SuGridColumn26.VListTranslate = True
        SuGridColumn26.VListType = SUControls.SUGridVListType.Off
        SuGridColumn26.Width = 19
        SuGridColumn26.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        SuGridLayout1.Columns.Add(SuGridColumn14)
        SuGridLayout1.Columns.Add(SuGridColumn15)
        SuGridLayout1.Columns.Add(SuGridColumn16)
        SuGridLayout1.Columns.Add(SuGridColumn17)
        SuGridLayout1.Columns.Add(SuGridColumn18)
        SuGridLayout1.Columns.Add(SuGridColumn19)
        SuGridLayout1.Columns.Add(SuGridColumn20)
        SuGridLayout1.Columns.Add(SuGridColumn21)
        SuGridLayout1.Columns.Add(SuGridColumn22)
        SuGridLayout1.Columns.Add(SuGridColumn23)
        SuGridLayout1.Columns.Add(SuGridColumn24)
        SuGridLayout1.Columns.Add(SuGridColumn25)
        SuGridLayout1.Columns.Add(SuGridColumn26)
        Me.trgTempoServico.Layouts.Add(SuGridLayout1)
        Me.trgTempoServico.Location = New System.Drawing.Point(13, 113)
        Me.trgTempoServico.Name = "trgTempoServico"
        Me.trgTempoServico.Size = New System.Drawing.Size(597, 196)
        Me.trgTempoServico.TabIndex = 7
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Int
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(221, 88)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 5
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(68, 65)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 2
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(60, 87)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 4
        '
        'cboNatureza
        '
        Me.cboNatureza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNatureza.Location = New System.Drawing.Point(116, 41)
        Me.cboNatureza.Name = "cboNatureza"
        Me.cboNatureza.Size = New System.Drawing.Size(241, 21)
        Me.cboNatureza.Style = VBLibrary.VBRUN.ComboBoxConstants.vb6cboList
        Me.cboNatureza.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(623, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'msknrInscricao
        '
        Me.msknrInscricao.Caption = "Inscrição:"
        Me.msknrInscricao.ConsiderNullAsZero = False
        Me.msknrInscricao.DataType = SUControls.SUMaskDataType.Int
        Me.msknrInscricao.Enabled = False
        Me.msknrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricao.KeyPreview = True
        Me.msknrInscricao.Location = New System.Drawing.Point(358, 667)
        Me.msknrInscricao.Mask = "0"
        Me.msknrInscricao.Name = "msknrInscricao"
        Me.msknrInscricao.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.msknrInscricao.Size = New System.Drawing.Size(180, 20)
        Me.msknrInscricao.TabIndex = 17
        '
        'lblNatureza
        '
        Me.lblNatureza.AutoSize = True
        Me.lblNatureza.BackColor = System.Drawing.SystemColors.Control
        Me.lblNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNatureza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNatureza.Location = New System.Drawing.Point(64, 46)
        Me.lblNatureza.Name = "lblNatureza"
        Me.lblNatureza.Size = New System.Drawing.Size(53, 13)
        Me.lblNatureza.TabIndex = 0
        Me.lblNatureza.Text = "Natureza:"
        '
        'lbldtAdmissao
        '
        Me.lbldtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAdmissao.Location = New System.Drawing.Point(321, 91)
        Me.lbldtAdmissao.Name = "lbldtAdmissao"
        Me.lbldtAdmissao.Size = New System.Drawing.Size(157, 15)
        Me.lbldtAdmissao.TabIndex = 6
        Me.lbldtAdmissao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTempoAnterior
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(623, 316)
        Me.Controls.Add(Me.trgTempoServico)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.cboNatureza)
        Me.Controls.Add(Me.msknrInscricao)
        Me.Controls.Add(Me.lblNatureza)
        Me.Controls.Add(Me.lbldtAdmissao)
        Me.HelpContextID = 139701
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(213, 348)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTempoAnterior"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Tempo Anterior"
        CType(Me.trgTempoServico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents trgTempoServico As SUControls.SUGrid
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents cboNatureza As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrInscricao As SUControls.SUMask
    Public WithEvents lblNatureza As SUControls.SULabel
    Public WithEvents lbldtAdmissao As SUControls.SULabel
End Class
